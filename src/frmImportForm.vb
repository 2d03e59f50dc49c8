Option Strict Off
Option Explicit On
Public Class frmImportForm
    Inherits System.Windows.Forms.Form

    Private Sub frmImportForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim objGarments As New garments
        Dim sCompress As String
        Dim lImagePosition As Long
        Dim fs1 As IO.FileStream
        Dim fs2 As IO.FileStream
        'input a VC file which contains garments from the garments table,
        'the related face, and the pants image.
        '

        FileOpen(1, "c:\temp.vc2", OpenMode.Input)
        Input(1, sCompress)
        ' The first header value must equal sVCL_GUID. Any other file is rejected before anything
        ' is extracted.
        If sCompress <> sVCL_GUID Then
            MsgBox("This is not a Fash-N-Friend compatable file")
            FileClose(1)
        Else
            Input(1, lImagePosition)

            ' The numbered file must be closed before the same file is reopened as a stream below.
            FileClose(1)

            'now open the file to get the XML string and the image
            fs1 = IO.File.Open("c:\temp.vc2", IO.FileMode.Open)
            ' This offset must match the writer's layout of the GUID, the image position and their
            ' separators.
            fs1.Seek(sCompress.Length + lImagePosition.ToString.Length + 4, IO.SeekOrigin.Begin)

            fs2 = IO.File.Open("c:\temp2.jpg", IO.FileMode.Create)

            ' Bytes up to this position are the JPEG image. Everything after it is written out as
            ' the XML part.
            Do While fs1.Position < lImagePosition + lImagePosition.ToString.Length + 1
                fs2.WriteByte(CType(fs1.ReadByte, Byte))
            Loop
            fs2.Close()

            ' The picture box shows a copy, so c:\temp2.jpg is not kept open and can be written
            ' again by the next load.
            Using myImage As Image = Image.FromFile("c:\temp2.jpg")
                pbImport.Image = New Bitmap(myImage)
            End Using

            fs2 = IO.File.Open("c:\temp2.xml", IO.FileMode.Create)
            Do While fs1.Position < fs1.Length
                fs2.WriteByte(CType(fs1.ReadByte, Byte))
            Loop
            fs2.Close()
            fs1.Close()
        End If

    End Sub
End Class
