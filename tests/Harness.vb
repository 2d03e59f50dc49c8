Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' window work on one thread, as the program runs on its one window thread, and
''' drives the program as a user does: clicks, menus and the answers to its dialogs.
''' </summary>
Friend Module Harness
    Private ReadOnly work As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly uiThread As Threading.Thread = StartUiThread()

    Private Function StartUiThread() As Threading.Thread
        Dim myThread As New Threading.Thread(Sub()
                                                 For Each job As Action In work.GetConsumingEnumerable()
                                                     job()
                                                 Next
                                             End Sub)
        myThread.IsBackground = True
        myThread.SetApartmentState(Threading.ApartmentState.STA)
        myThread.Start()
        Return myThread
    End Function

    ''' <summary>
    ''' Runs the test body on the window thread and passes its failure on.
    ''' </summary>
    Friend Sub OnUi(ByVal body As Action)
        Dim failure As Exception = Nothing
        Using done As New Threading.ManualResetEventSlim()
            work.Add(Sub()
                         Try
                             body()
                             If pending.Count > 0 Then Throw New Exception(pending.Count & " dialog(s) to answer did not open")
                         Catch ex As Exception
                             failure = ex
                         End Try
                         pending.Clear()
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    Friend Sub Pump(Optional ByVal milliseconds As Integer = 300)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    Private ReadOnly pending As New Queue(Of Action(Of Form))
    Private ReadOnly answered As New List(Of Form)
    Private dialogTimer As Timer

    ''' <summary>
    ''' Answers the modal dialogs the next actions open, in order, one response each.
    ''' </summary>
    Friend Sub AnswerDialogs(ByVal ParamArray responses() As Action(Of Form))
        ' A dialog shown again, such as the folder browser, is a new one to answer.
        answered.RemoveAll(Function(dialog) Not dialog.Visible)
        For Each response As Action(Of Form) In responses
            pending.Enqueue(response)
        Next
        If dialogTimer Is Nothing Then
            dialogTimer = New Timer With {.Interval = 200}
            AddHandler dialogTimer.Tick, AddressOf AnswerNextDialog
        End If
        dialogTimer.Start()
    End Sub

    Private Sub AnswerNextDialog(ByVal sender As Object, ByVal e As EventArgs)
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If pending.Count > 0 AndAlso dialog.Modal AndAlso dialog.Visible AndAlso Not answered.Contains(dialog) Then
                answered.Add(dialog)
                pending.Dequeue()(dialog)
            End If
        Next
        If pending.Count = 0 Then dialogTimer.Stop()
    End Sub

    ''' <summary>
    ''' A response that clicks the dialog's button with this text.
    ''' </summary>
    Friend Function ClickButton(ByVal text As String) As Action(Of Form)
        Return Sub(dialog) FindControls(Of Button)(dialog).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Function

    ''' <summary>
    ''' The text of a message box, which Mono's draws itself rather than in a label.
    ''' </summary>
    Friend Function MessageText(ByVal box As Form) As String
        Return String.Join(" ", box.GetType().GetFields(BindingFlags.Instance Or BindingFlags.NonPublic) _
                                .Where(Function(f) f.FieldType Is GetType(String)).Select(Function(f) CStr(f.GetValue(box))))
    End Function

    Friend Function FindControls(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then found.Add(CType(child, T))
            found.AddRange(FindControls(Of T)(child))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Presses and releases a mouse button on a control, as the pointer does.
    ''' </summary>
    Friend Sub MouseClick(ByVal target As Control, ByVal button As MouseButtons, Optional ByVal x As Integer = 5, Optional ByVal y As Integer = 5)
        CallMember(target, "OnMouseDown", New MouseEventArgs(button, 1, x, y, 0))
        CallMember(target, "OnMouseUp", New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>
    ''' Calls a member the program keeps private, such as an event handler wired by the runtime.
    ''' </summary>
    Friend Function CallMember(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim myType As Type = target.GetType()
        Do
            Dim method As MethodInfo = myType.GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If method IsNot Nothing Then Return method.Invoke(target, args)
            myType = myType.BaseType
        Loop
    End Function

    Friend Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>
    ''' A new empty folder, made the current one, with no saved settings.
    ''' </summary>
    Friend Function NewWorkFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "ixvenor-" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Environment.CurrentDirectory = folder
        Try
            DeleteSetting("IXVENOR")
        Catch ex As ArgumentException
        End Try
        Return folder
    End Function

    ''' <summary>
    ''' Writes a 640x480 picture, of one colour, or of two halves (left and right) when a second is
    ''' given.
    ''' </summary>
    Friend Function MakePicture(ByVal path As String, ByVal left As Color, Optional ByVal right As Object = Nothing) As String
        Using myBitmap As New Bitmap(640, 480)
            Using myGraphics As Graphics = Graphics.FromImage(myBitmap)
                myGraphics.Clear(left)
                If right IsNot Nothing Then myGraphics.FillRectangle(New SolidBrush(CType(right, Color)), 320, 0, 320, 480)
            End Using
            myBitmap.Save(path, Imaging.ImageFormat.Png)
        End Using
        Return path
    End Function

    ''' <summary>
    ''' Writes a 640x480 JPEG whose description tag (270) carries the garment data as Export to File
    ''' writes it on Windows: the BinaryWriter string sVCL_GUID, then the set's XML.
    ''' </summary>
    Friend Function MakeTaggedPicture(ByVal path As String, ByVal color As Color, ByVal garment As garments) As String
        Dim description As New IO.MemoryStream
        Dim writer As New IO.BinaryWriter(description)
        writer.Write(sVCL_GUID)
        garment.WriteXml(description)
        writer.Write(CByte(0))
        Dim plain As New IO.MemoryStream
        Using myBitmap As New Bitmap(640, 480)
            Graphics.FromImage(myBitmap).Clear(color)
            myBitmap.Save(plain, Imaging.ImageFormat.Jpeg)
        End Using
        ' An EXIF segment of one little-endian TIFF directory entry, put after the start marker.
        Dim exif As New IO.MemoryStream
        Dim exifWriter As New IO.BinaryWriter(exif)
        exifWriter.Write(Text.Encoding.ASCII.GetBytes("Exif" & ChrW(0) & ChrW(0) & "II*" & ChrW(0)))
        exifWriter.Write(8)
        exifWriter.Write(CShort(1))
        exifWriter.Write(CShort(270))
        exifWriter.Write(CShort(2))
        exifWriter.Write(CInt(description.Length))
        exifWriter.Write(26)
        exifWriter.Write(0)
        exifWriter.Write(description.ToArray())
        Dim jpeg() As Byte = plain.ToArray()
        Using file As New IO.FileStream(path, IO.FileMode.Create)
            file.Write(jpeg, 0, 2)
            file.Write({&HFF, &HE1, CByte((exif.Length + 2) \ 256), CByte((exif.Length + 2) Mod 256)}, 0, 4)
            exif.WriteTo(file)
            file.Write(jpeg, 2, jpeg.Length - 2)
        End Using
        Return path
    End Function

    ''' <summary>
    ''' The path the program takes as its database: the first argument of this process's command
    ''' line, as Main reads it.
    ''' </summary>
    Friend Function DatabasePath() As String
        Return IO.Path.GetFullPath(Environment.GetCommandLineArgs(1))
    End Function

    ''' <summary>
    ''' Saves the set as the database (none: no file) and starts the main window on it, as Main does.
    ''' </summary>
    Friend Function StartMain(ByVal database As garments) As frmGenOutfit
        If database Is Nothing Then IO.File.Delete(DatabasePath()) Else database.WriteXml(DatabasePath())
        ' What a test before left open goes, as in a new process.
        For Each leftover As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If leftover Is GfrmEnlargerdPicture OrElse leftover Is GfrmEditOwners Then leftover.Hide() Else leftover.Dispose()
        Next
        GarmentEntryForm = Nothing
        GCategories.Clear()
        Dim main As New frmGenOutfit()
        main.Show()
        Pump()
        Return main
    End Function

    ''' <summary>
    ''' Types into a control as a user does: its tab is shown and it has the focus while its text
    ''' changes.
    ''' </summary>
    Friend Sub TypeInto(ByVal target As Control, ByVal text As String)
        If TypeOf target.Parent Is TabPage Then CType(target.Parent.Parent, TabControl).SelectedTab = CType(target.Parent, TabPage)
        target.Focus()
        target.Text = text
    End Sub

    Friend Function RowIds(ByVal row As Panel) As String()
        Return row.Controls.Cast(Of Control).OrderBy(Function(c) c.Left).Select(Function(c) CStr(c.Tag)).ToArray()
    End Function

    ''' <summary>
    ''' Adds a garment as Process Dir and the editor do, with the fields a test sets.
    ''' </summary>
    Friend Function AddGarment(ByVal db As garments, ByVal id As String, ByVal owner As String, ByVal category As String, _
                               Optional ByVal picture As String = "", Optional ByVal fabric As String = "") As garments.garmentRow
        Return db.garment.AddgarmentRow(id, owner, category, "Solid", "", "", picture, "", "", "", "", "", fabric)
    End Function
End Module
