' Stand-in for user32's GetAsyncKeyState, which this machine does not have. It answers from the X
' server's keyboard state: &H8000 while the key is held, else 0. The key is given as a Windows
' virtual key code, which is taken as the X key symbol; the two agree for the space bar, letters
' and digits.
Module KeyboardState
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal displayName As IntPtr) As IntPtr
    Private Declare Function XKeysymToKeycode Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keysym As IntPtr) As Byte
    Private Declare Function XQueryKeymap Lib "libX11.so.6" (ByVal display As IntPtr, ByVal keys() As Byte) As Integer
    Private display As IntPtr

    Public Function GetAsyncKeyState(ByVal vkey As Long) As Integer
        If display = IntPtr.Zero Then display = XOpenDisplay(IntPtr.Zero)
        Dim keys(31) As Byte
        XQueryKeymap(display, keys)
        Dim keycode As Byte = XKeysymToKeycode(display, New IntPtr(vkey))
        If (keys(keycode \ 8) And (1 << (keycode Mod 8))) <> 0 Then Return &H8000
        Return 0
    End Function
End Module
