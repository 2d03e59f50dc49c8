''' <summary>
''' Tests rule functions that work directly on the shared GobjGarments dataset without the main
''' window, or on files and forms they are given. The rules covered are colour matching between two
''' garments, per-owner temperature limits, bringing an off-screen window back into view, and
''' reading a .vc2 export file. Tests that use GobjGarments clear it first, because other tests
''' share it.
''' </summary>
Public Class RulesTests
    ''' <summary>
    ''' Adds a Pants garment with a primary colour and, when one is given, a secondary colour, both
    ''' stored as ARGB hex. secondary is an Object so that leaving it out (Nothing) can be told
    ''' apart from every colour; it is cast back to Color when present.
    ''' </summary>
    Private Shared Sub AddColors(ByVal id As String, ByVal primary As Color, Optional ByVal secondary As Object = Nothing, Optional ByVal fabric As String = "")
        AddGarment(GobjGarments, id, "Ann", "Pants", fabric:=fabric)
        GobjGarments.PrimaryColors.Rows.Add(id, Hex(primary.ToArgb()))
        If secondary IsNot Nothing Then GobjGarments.SecondaryColors.Rows.Add(id, Hex(CType(secondary, Color).ToArgb()))
    End Sub

    <Fact>
    Public Sub MatchBitsForSharedColoursGreyAgainstColourAndDenim()
        OnUi(Sub()
                 GobjGarments.Clear()
                 AddColors("red", Color.Red, Color.White)
                 AddColors("whiteTrim", Color.Navy, Color.FromArgb(250, 250, 250))
                 AddColors("redTrim", Color.Navy, Color.FromArgb(240, 10, 10))
                 AddColors("whiteBody", Color.FromArgb(245, 245, 245), Color.Navy)
                 AddColors("grey", Color.FromArgb(128, 128, 128))
                 AddColors("darkGrey", Color.FromArgb(30, 30, 30))
                 AddColors("jeans", Color.Navy, fabric:="Denim")
                 AddColors("blue", Color.Blue)
                 ' Hues of 181 and 115 degrees have their complements near 15 and 355 degrees.
                 AddColors("azure", Color.FromArgb(0, 251, 255))
                 AddColors("orange", Color.FromArgb(255, 126, 0))
                 AddColors("green", Color.FromArgb(21, 255, 0))
                 AddColors("scarlet", Color.FromArgb(255, 8, 0))
                 myFasionBias.mJeansMatch = True
                 ' Red has a white secondary. A near-white secondary is expected to give 1, a
                 ' near-red secondary against red's primary 2, and a near-white primary against
                 ' red's white secondary 8.
                 Assert.Equal(1L, gNewMatch("red", "whiteTrim"))
                 Assert.Equal(2L, gNewMatch("red", "redTrim"))
                 Assert.Equal(8L, gNewMatch("red", "whiteBody"))
                 ' Mid grey against a colour gives 128 in either order. Dark grey at (30, 30, 30)
                 ' is expected to give no match.
                 Assert.Equal(128L, gNewMatch("red", "grey"))
                 Assert.Equal(128L, gNewMatch("grey", "red"))
                 Assert.Equal(0L, gNewMatch("red", "darkGrey"))
                 ' Navy denim against blue gives 16 only while mJeansMatch is on.
                 Assert.Equal(16L, gNewMatch("blue", "jeans"))
                 Assert.Equal(4L, gNewMatch("azure", "orange"))
                 Assert.Equal(4L, gNewMatch("green", "scarlet"))
                 myFasionBias.mJeansMatch = False
                 Assert.Equal(0L, gNewMatch("blue", "jeans"))
                 ' The bias is shared state, so it is set back on for the tests that follow.
                 myFasionBias.mJeansMatch = True
             End Sub)
    End Sub

    <Fact>
    Public Sub TemperatureLimitsDefaultPerSlotWhenNoneAreSaved()
        OnUi(Sub()
                 GobjGarments.Clear()
                 Dim low, middle, high As Integer
                 ' With no rows saved, the limits are expected to default to 40, 55 and 70 for
                 ' low, middle and high.
                 GetTempaturesFor("Ann", low, middle, high)
                 Assert.Equal({40, 55, 70}, {low, middle, high})
                 ' A row with slot 8 and 80 for this owner changes only the high limit. The other
                 ' owner's row is ignored.
                 GobjGarments.T_Categories_Tempature.Rows.Add("Ann", "8", "80", "Shoes", False)
                 GobjGarments.T_Categories_Tempature.Rows.Add("Bob", "2", "30", "Shoes", False)
                 GetTempaturesFor("Ann", low, middle, high)
                 Assert.Equal({40, 55, 80}, {low, middle, high})
             End Sub)
    End Sub

    <Fact>
    Public Sub AWindowSavedOffEveryScreenComesBackAtItsMinimumSize()
        OnUi(Sub()
                 Dim window As New Form With {.MinimumSize = New Size(256, 160), .StartPosition = FormStartPosition.Manual}
                 window.Show()
                 ' Places the window far off every screen with zero size. VerifyFormCanBeSeen must
                 ' bring it onto the primary working area and at least to its minimum size.
                 window.Bounds = New Rectangle(-5000, -5000, 0, 0)
                 VerifyFormCanBeSeen(window)
                 Assert.True(Screen.PrimaryScreen.WorkingArea.IntersectsWith(window.Bounds))
                 Assert.True(window.Width >= 256 AndAlso window.Height >= 160)
                 ' A window already in view is left exactly as it is. This assumes the rectangle
                 ' lies on the primary screen.
                 window.Bounds = New Rectangle(10, 20, 300, 200)
                 VerifyFormCanBeSeen(window)
                 Assert.Equal(New Rectangle(10, 20, 300, 200), window.Bounds)
                 window.Dispose()
             End Sub)
    End Sub

    <Fact>
    Public Sub AVc2FileGivesItsGarmentAndPictureAndAnotherFileNothing()
        OnUi(Sub()
                 ' A folder of its own, named with a 32-digit GUID, so repeated runs never share
                 ' files.
                 Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "vc2-" & Guid.NewGuid.ToString("N"))).FullName
                 Dim picture() As Byte = IO.File.ReadAllBytes(MakePicture(folder & "/p.png", Color.Red))
                 Dim xml As New IO.MemoryStream
                 Dim exported As New garments
                 exported.garment.AddgarmentRow("g", "tbd", "Vest", "Print", "", "", "", "", "", "", "", "", "")
                 exported.WriteXml(xml)
                 ' As the reader expects: Write's "GUID",position, then the picture, then the XML, the
                 ' picture ending where position + its digits + 1 says.
                 Dim position As Long = picture.Length + sVCL_GUID.Length + 3
                 ' With a GUID of length L and a 1000-byte picture, position is 1003 + L. The
                 ' header adds the digits of position and a comma after that.
                 Dim header As String = """" & sVCL_GUID & """," & position & ","
                 Dim path As String = folder & "/a.vc2"
                 IO.File.WriteAllBytes(path, Text.Encoding.ASCII.GetBytes(header).Concat(picture).Concat(xml.ToArray()).ToArray())
                 Dim imported As New garments
                 gImportVC2file(path, imported)
                 Assert.Equal("Vest", imported.garment(0).category)
                 ' The embedded picture is written next to the .vc2 file with a .jpg extension,
                 ' byte for byte, even though the bytes here are a PNG.
                 Assert.Equal(IO.Path.ChangeExtension(path, ".jpg"), imported.garment(0).pictureLocation)
                 Assert.Equal(picture, IO.File.ReadAllBytes(imported.garment(0).pictureLocation))
                 ' A header carrying another GUID must yield no garment.
                 IO.File.WriteAllText(folder & "/b.vc2", """other"",1,")
                 imported = New garments
                 gImportVC2file(folder & "/b.vc2", imported)
                 Assert.Equal(0, imported.garment.Count)
             End Sub)
    End Sub
End Class
