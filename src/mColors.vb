' Scores how well two garments' colours go together. gNewMatch loads each garment's primary and
' secondary colour rows from the shared GobjGarments dataset and turns the stored hex strings into
' HSL through gColor2RGB and RGB2HSL. It hands the four HSL arrays to gPrimaryToPrimary for hue
' relationships, then adds RGB-distance matches and a denim flag, packing everything into one bit
' mask. Every threshold is read from the shared myFasionBias settings. HSL2RGB, Hue_2_RGB and
' gRGB2color run the conversion backwards, and gMinColorDistance compares colours given by name.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Module mColors
    '
    'This module will attempt to find fashion color matches
    'This is used in a compare and contrast operation for stylistic considerations
    '
    'bits are set for each kind of match and returns a long number
    'bit 4 = denim color
    Friend Function gNewMatch(ByVal sSourceID As String, ByVal sCompID As String) As Long
        ' The result is a bit mask. Bit 0 is secondary-to-secondary, bit 1 primary-to-secondary,
        ' bit 3 secondary-to-primary and bit 4 denim, plus bits 2, 5, 6 and 7 from
        ' gPrimaryToPrimary. Each flag is 0 or 1 and the set flags sit on distinct bits, so the
        ' additions in the Return act as a bitwise OR.
        Dim bMatch As Boolean
        Dim compareColor As Color
        Dim sourceColor As Color
        Dim comparePrimaryRows() As garments.PrimaryColorsRow
        Dim comparePrimaryHSL() As HSLtype
        Dim compareSecondaryRows() As garments.SecondaryColorsRow
        Dim compareSecondaryHSL() As HSLtype
        Dim lIndex As Long
        Dim lDenim As Long
        Dim lNeutral As Long
        Dim lPrimaryMatch As Long
        Dim lPrimaryToSecondary As Long
        Dim lSecondaryToPrimary As Long
        Dim lSecondaryToSecondary As Long
        Dim lCompare As Long
        Dim myRGB As RGBtype
        ' Rows are picked from the shared GobjGarments tables by a filter expression built around
        ' the id. A garment with no colour rows gives an empty array, not Nothing.
        Dim sourcePrimaryRows() As garments.PrimaryColorsRow = CType(GobjGarments.PrimaryColors.Select("Garmentid = '" & sSourceID & "'"), garments.PrimaryColorsRow())
        Dim sourcePrimaryHSL() As HSLtype
        Dim sourceSecondaryRows() As garments.SecondaryColorsRow = CType(GobjGarments.SecondaryColors.Select("Garmentid = '" & sSourceID & "'"), garments.SecondaryColorsRow())
        comparePrimaryRows = CType(GobjGarments.PrimaryColors.Select("Garmentid = '" & sCompID & "'"), garments.PrimaryColorsRow())
        compareSecondaryRows = CType(GobjGarments.SecondaryColors.Select("Garmentid = '" & sCompID & "'"), garments.SecondaryColorsRow())
        ' Sizing to UBound keeps one HSL slot per row. For an empty row array UBound is -1, so
        ' ReDim(-1) makes an empty array and the loop below does not run.
        ReDim sourcePrimaryHSL(UBound(sourcePrimaryRows))
        Dim sourceSecondaryHSL() As HSLtype
        Dim compareGarmentRows() As garments.garmentRow
        Dim sourceGarmentRows() As garments.garmentRow

        For lIndex = 0 To UBound(sourcePrimaryRows)
            ' Colour strings are hex without a prefix. For example, FF8000 becomes &HFF8000, which
            ' FromArgb reads as red 255, green 128, blue 0. Only R, G and B are used later, so the
            ' zero alpha byte left by a six-digit value does not matter.
            sourceColor = Color.FromArgb(CInt(Val("&H" & sourcePrimaryRows(lIndex).Color)))
            gColor2RGB(sourceColor, myRGB)
            RGB2HSL(myRGB, sourcePrimaryHSL(lIndex))
        Next

        ReDim sourceSecondaryHSL(UBound(sourceSecondaryRows))
        For lIndex = 0 To UBound(sourceSecondaryRows)
            sourceColor = Color.FromArgb(CInt(Val("&H" & sourceSecondaryRows(lIndex).Color)))
            gColor2RGB(sourceColor, myRGB)
            RGB2HSL(myRGB, sourceSecondaryHSL(lIndex))
        Next

        ReDim comparePrimaryHSL(UBound(comparePrimaryRows))
        For lIndex = 0 To UBound(comparePrimaryRows)
            sourceColor = Color.FromArgb(CInt(Val("&H" & comparePrimaryRows(lIndex).Color)))
            gColor2RGB(sourceColor, myRGB)
            RGB2HSL(myRGB, comparePrimaryHSL(lIndex))
        Next

        ReDim compareSecondaryHSL(UBound(compareSecondaryRows))
        For lIndex = 0 To UBound(compareSecondaryRows)
            sourceColor = Color.FromArgb(CInt(Val("&H" & compareSecondaryRows(lIndex).Color)))
            gColor2RGB(sourceColor, myRGB)
            RGB2HSL(myRGB, compareSecondaryHSL(lIndex))
        Next

        ' Hue relations between the two garments' primaries come back already shifted into bits 2,
        ' 5, 6 and 7.
        lPrimaryMatch = gPrimaryToPrimary(sourcePrimaryHSL, sourceSecondaryHSL, comparePrimaryHSL, compareSecondaryHSL)

        ' Each of the three cross checks below is a presence flag. One pair of colours closer in
        ' RGB than mAcceptableColorDistance (strictly less) sets it to 1, and further matches
        ' leave it at 1. Colours are parsed again from the rows because this distance works on
        ' RGB, not HSL.
        lPrimaryToSecondary = 0
        For lIndex = 0 To UBound(sourcePrimaryRows)
            sourceColor = Color.FromArgb(CInt(Val("&H" & sourcePrimaryRows(lIndex).Color)))
            For lCompare = 0 To UBound(compareSecondaryRows)
                compareColor = Color.FromArgb(CInt(Val("&H" & compareSecondaryRows(lCompare).Color)))
                bMatch = GdFindColorDistance(sourceColor, compareColor) < myFasionBias.mAcceptableColorDistance
                If bMatch Then lPrimaryToSecondary = 1
            Next
        Next

        For lIndex = 0 To UBound(sourceSecondaryRows)
            sourceColor = Color.FromArgb(CInt(Val("&H" & sourceSecondaryRows(lIndex).Color)))
            For lCompare = 0 To UBound(comparePrimaryRows)
                compareColor = Color.FromArgb(CInt(Val("&H" & comparePrimaryRows(lCompare).Color)))
                bMatch = GdFindColorDistance(sourceColor, compareColor) < myFasionBias.mAcceptableColorDistance
                If bMatch Then lSecondaryToPrimary = 1
            Next
        Next

        lSecondaryToSecondary = 0
        For lIndex = 0 To UBound(sourceSecondaryRows)
            sourceColor = Color.FromArgb(CInt(Val("&H" & sourceSecondaryRows(lIndex).Color)))
            For lCompare = 0 To UBound(compareSecondaryRows)
                compareColor = Color.FromArgb(CInt(Val("&H" & compareSecondaryRows(lCompare).Color)))
                bMatch = GdFindColorDistance(sourceColor, compareColor) < myFasionBias.mAcceptableColorDistance
                If bMatch Then lSecondaryToSecondary = 1
            Next
        Next

        ' Denim is only considered when mJeansMatch is on. Element 0 of each lookup is read
        ' directly, so each id needs a garment row. One denim garment on either side is enough.
        lDenim = 0
        If myFasionBias.mJeansMatch Then
            sourceGarmentRows = CType(GobjGarments.garment.Select("id = '" & sSourceID & "'"), garments.garmentRow())
            compareGarmentRows = CType(GobjGarments.garment.Select("id = '" & sCompID & "'"), garments.garmentRow())
            If sourceGarmentRows(0).FabricType = "Denim" Or compareGarmentRows(0).FabricType = "Denim" Then lDenim = 1
        End If

        ' Worked example: a complement hit (4), denim (16) and a secondary-to-secondary hit (1)
        ' give 21.
        Return lPrimaryMatch + (lNeutral << 5) + (lDenim << 4) + (lSecondaryToPrimary << 3) + (lPrimaryToSecondary << 1) + lSecondaryToSecondary
    End Function

    '
    'this returns a bit encoded value in the long value
    '
    '    bit 7 = BW match (same ~greyscale value)
    Friend Function gPrimaryToPrimary(ByVal SourcePrimaryColorsHSL() As HSLtype, ByVal SourceSecondaryColorsHSL() As HSLtype, ByVal ComparePrimaryColorsHSL() As HSLtype, ByVal CompareSecondaryColorsHSL() As HSLtype) As Long
        Dim complementHSL As HSLtype
        Dim leftTriadHSL As HSLtype
        Dim rightTriadHSL As HSLtype
        Dim lSource As Long
        Dim lBWMatch As Long
        Dim lLeftTriadMatch As Long
        Dim lComplementMatch As Long = 0
        Dim lRightTriadMatch As Long
        Dim lCompare As Long

        ' Complement and triad hues are derived from each non-grey source primary and compared
        ' with every non-grey compare primary. Hue differences are taken the short way round the
        ' 0..1 circle, so 0.98 and 0.01 are 0.03 apart; the match distances are in that unit too.
        For lSource = 0 To UBound(SourcePrimaryColorsHSL)
            ' A coloured source primary is tested for hue relations against coloured compare
            ' primaries, and for a grey-level match against grey ones.
            If Not GbIsGray(SourcePrimaryColorsHSL(lSource), myFasionBias.mGrayStartSaturation) Then
                ' The complement and triads are overwritten for each coloured source, so they
                ' always describe the current source colour.
                GetComplement(SourcePrimaryColorsHSL(lSource), complementHSL, leftTriadHSL, rightTriadHSL)
                For lCompare = 0 To UBound(ComparePrimaryColorsHSL)
                    If Not GbIsGray(ComparePrimaryColorsHSL(lCompare), myFasionBias.mGrayStartSaturation) Then
                        ' Limits here are inclusive (<=), unlike the strict < used for RGB
                        ' distance in gNewMatch.
                        If GdHueDistance(complementHSL.H, ComparePrimaryColorsHSL(lCompare).H) <= myFasionBias.mComplementMatchDistance Then lComplementMatch = 1
                        If GdHueDistance(rightTriadHSL.H, ComparePrimaryColorsHSL(lCompare).H) <= myFasionBias.mTriadMatchDistance Then lRightTriadMatch = 1
                        If GdHueDistance(leftTriadHSL.H, ComparePrimaryColorsHSL(lCompare).H) <= myFasionBias.mTriadMatchDistance Then lLeftTriadMatch = 1
                    Else
                        If gBWmatch(SourcePrimaryColorsHSL(lSource), ComparePrimaryColorsHSL(lCompare)) Then lBWMatch = 1
                    End If
                Next
            Else
                ' A grey source primary is checked only against coloured compare primaries;
                ' grey-to-grey pairs set no flag.
                For lCompare = 0 To UBound(ComparePrimaryColorsHSL)
                    If Not GbIsGray(ComparePrimaryColorsHSL(lCompare), myFasionBias.mGrayStartSaturation) Then
                        If gBWmatch(SourcePrimaryColorsHSL(lSource), ComparePrimaryColorsHSL(lCompare)) Then
                            lBWMatch = 1
                            ' Exit For leaves only the compare loop, so the next source primary is
                            ' still examined.
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

        ' For example, a complement hit plus a left-triad hit returns 4 + 32 = 36.
        Return (lBWMatch << 7) + (lRightTriadMatch << 6) + (lLeftTriadMatch << 5) + (lComplementMatch << 2)
    End Function

    ''' <summary>
    ''' Bit 7: a grey and a colour whose lightness, their grey level, lies within 0.1 of each other.
    ''' </summary>
    Friend Function gBWmatch(ByVal FirstHSL As HSLtype, ByVal SecondHSL As HSLtype) As Boolean
        ' Lightness runs 0..1 as RGB2HSL produces it, so 0.40 and 0.48 match.
        Return Math.Abs(FirstHSL.L - SecondHSL.L) <= 0.1
    End Function

    ''' <summary>
    ''' The colour is converted to HSL first. Grey means saturation strictly below
    ''' mGrayStartSaturation, so a colour exactly at that level counts as coloured.
    ''' </summary>
    Friend Function GbIsGray(ByVal color1 As Color, ByVal dGrayReference As Double) As Boolean
        Dim bGray As Boolean
        Dim myHSL As HSLtype
        Dim myRGB As RGBtype
        gColor2RGB(color1, myRGB)
        RGB2HSL(myRGB, myHSL)
        If myHSL.S < myFasionBias.mGrayStartSaturation Then bGray = True
        Return bGray
    End Function

    ''' <summary>
    ''' Same grey test for a colour already in HSL, which skips the conversion.
    ''' </summary>
    Friend Function GbIsGray(ByVal myHSL As HSLtype, ByVal dGrayReference As Double) As Boolean
        Dim bGray As Boolean
        If myHSL.S < myFasionBias.mGrayStartSaturation Then bGray = True
        Return bGray
    End Function

    ''' <summary>
    ''' The distance between two hues on the 0..1 circle, taken the short way round.
    ''' </summary>
    Friend Function GdHueDistance(ByVal dHue1 As Double, ByVal dHue2 As Double) As Double
        Return Math.Min(Math.Abs(dHue1 - dHue2), 1 - Math.Abs(dHue1 - dHue2))
    End Function

    ''' <summary>
    ''' Straight-line distance in RGB space, ignoring alpha. It runs from 0 for equal colours to
    ''' about 441.7 for black against white. For example, (255,0,0) against (250,10,0) is sqrt(25 +
    ''' 100), about 11.18.
    ''' </summary>
    Friend Function GdFindColorDistance(ByVal color1 As Color, ByVal color2 As Color) As Double
        Dim dBlue As Double
        Dim dGreen As Double
        Dim dRed As Double = CInt(color1.R) - CInt(color2.R)
        dGreen = CInt(color1.G) - CInt(color2.G)
        dBlue = CInt(color1.B) - CInt(color2.B)
        Dim dDistance As Double = Math.Sqrt(dRed ^ 2 + dGreen ^ 2 + dBlue ^ 2)
        Return dDistance
    End Function

    ''' <summary>
    ''' Smallest RGB distance over every pair of names from the two lists, each resolved through
    ''' Color.FromName. For example, {Red} against {Maroon, Orange} gives 127 (Red to Maroon) rather
    ''' than 165 (Red to Orange). If either list is empty, no pair is tried and Double.MaxValue is
    ''' returned.
    ''' </summary>
    Friend Function gMinColorDistance(ByRef arrColors1() As String, ByRef arrColors2() As String) As Double
        Dim dDistance As Double
        Dim dMinDistance As Double = Double.MaxValue
        Dim i As Integer
        Dim j As Integer
        For i = 0 To UBound(arrColors1)
            For j = 0 To UBound(arrColors2)
                dDistance = GdFindColorDistance(Color.FromName(arrColors1(i)), Color.FromName(arrColors2(j)))
                If dDistance < dMinDistance Then dMinDistance = dDistance
            Next
        Next
        Return dMinDistance
    End Function

    ''' <summary>
    ''' Takes the minimum named-colour distance for each of the four primary/secondary pairings of
    ''' the two garments.
    ''' </summary>
    Friend Function gDetermineMatchValue(ByRef SourceGarmentInfo As mGlobal.struGarmentInfo, ByRef CompareGarmentInfo As mGlobal.struGarmentInfo) As Integer
        Dim arrComplements() As String
        Dim dPrimaryToSecondary As Double
        Dim dSecondaryToPrimary As Double
        Dim dPrimaryToPrimary As Double = gMinColorDistance(SourceGarmentInfo.arrPrimaryColors, CompareGarmentInfo.arrPrimaryColors)
        Dim dCrossDistance As Double
        Dim dSecondaryToSecondary As Double = gMinColorDistance(SourceGarmentInfo.arrSecondaryColors, CompareGarmentInfo.arrSecondaryColors)
        dPrimaryToSecondary = gMinColorDistance(SourceGarmentInfo.arrPrimaryColors, CompareGarmentInfo.arrSecondaryColors)
        dSecondaryToPrimary = gMinColorDistance(SourceGarmentInfo.arrSecondaryColors, CompareGarmentInfo.arrPrimaryColors)
        ' The cross distance keeps whichever mixed pairing is nearer; on a tie both values are
        ' equal.
        If dPrimaryToSecondary < dSecondaryToPrimary Then
            dCrossDistance = dPrimaryToSecondary
        Else
            dCrossDistance = dSecondaryToPrimary
        End If
        gGetComplements(SourceGarmentInfo.arrPrimaryColors, arrComplements)
    End Function

    Friend Sub gGetComplements(ByRef arrSourceColors() As String, ByRef arrResultColors() As String)
        Dim arrTemp(arrSourceColors.Length) As String
        Dim i As Integer
        For i = 0 To UBound(arrSourceColors)
        Next
    End Sub

    ''' <summary>
    ''' Unpacks a 0xRRGGBB integer, masking off bits above the low 24. For example, &amp;H336699
    ''' gives red 51, green 102, blue 153.
    ''' </summary>
    Friend Sub RGB2HSL(ByVal myRGB As Integer, ByRef myHSL As HSLtype)
        Dim myRGBValues As RGBtype
        myRGBValues.R = (myRGB And &HFF0000) >> 16
        myRGBValues.G = (myRGB And &HFF00) >> 8
        myRGBValues.B = myRGB And &HFF
        RGB2HSL(myRGBValues, myHSL)
    End Sub

    ''' <summary>
    ''' Standard RGB to HSL with all three results scaled to 0..1. Pure red gives max 1, min 0, L
    ''' 0.5 and S = 1/(2-1-0) = 1. Because red is the maximum, H = dDeltaB - dDeltaG = 0.6667 -
    ''' 0.6667 = 0. Pure green gives H 1/3.
    ''' </summary>
    Friend Sub RGB2HSL(ByVal myRGB As RGBtype, ByRef myHSL As HSLtype)
        Dim dDeltaB As Double
        Dim dDeltaG As Double
        Dim dDelta As Double
        Dim dDeltaR As Double
        Dim dB As Double
        Dim dG As Double
        Dim dMax As Double
        Dim dMin As Double
        Dim dR As Double = myRGB.R / 255
        dG = myRGB.G / 255
        dB = myRGB.B / 255
        dMin = min(dR, dG, dB)
        dMax = max(dR, dG, dB)
        dDelta = dMax - dMin
        myHSL.L = (dMax + dMin) / 2
        ' Equal channels mean a grey. Hue is set to 0, and saturation 0 makes GbIsGray report grey
        ' for any positive threshold.
        If dDelta = 0 Then
            myHSL.H = 0
            myHSL.S = 0
        Else
            ' Saturation is divided by the distance to the nearer end of the lightness range,
            ' which keeps S within 0..1 for both dark and light colours.
            If myHSL.L < 0.5 Then
                myHSL.S = dDelta / (dMax + dMin)
            Else
                myHSL.S = dDelta / (2 - dMax - dMin)
            End If
            dDeltaR = ((dMax - dR) / 6 + dDelta / 2) / dDelta
            dDeltaG = ((dMax - dG) / 6 + dDelta / 2) / dDelta
            dDeltaB = ((dMax - dB) / 6 + dDelta / 2) / dDelta
            ' Channels are tested in red, green, blue order, so when two tie for the maximum the
            ' earlier one picks the formula.
            If dR = dMax Then
                myHSL.H = dDeltaB - dDeltaG
            ElseIf dG = dMax Then
                myHSL.H = (1 / 3) + dDeltaR - dDeltaB
            ElseIf dB = dMax Then
                myHSL.H = (2 / 3) + dDeltaG - dDeltaR
            End If
            ' Wraps hue back into 0..1. The red branch goes negative when blue exceeds green.
            If myHSL.H < 0 Then myHSL.H = myHSL.H + 1
            If myHSL.H > 1 Then myHSL.H = myHSL.H - 1
        End If
    End Sub

    ''' <summary>
    ''' Inverse of RGB2HSL. With S = 0 every channel is L * 255 rounded by CInt: L 0.5 gives 127.5,
    ''' which rounds to the even 128. Otherwise dVar1 and dVar2 are the low and high channel levels,
    ''' and the three channels sample Hue_2_RGB a third of the circle apart. Red (H 0, S 1, L 0.5)
    ''' gives dVar2 1, dVar1 0 and channels 255, 0, 0.
    ''' </summary>
    Friend Sub HSL2RGB(ByVal myHSL As HSLtype, ByRef myRGB As RGBtype)
        Dim dVar1 As Double
        Dim dVar2 As Double
        If myHSL.S = 0 Then
            myRGB.R = CInt(myHSL.L * 255)
            myRGB.G = CInt(myHSL.L * 255)
            myRGB.B = CInt(myHSL.L * 255)
        Else
            If myHSL.L < 0.5 Then
                dVar2 = myHSL.L * (1 + myHSL.S)
            Else
                dVar2 = myHSL.L + myHSL.S - myHSL.S * myHSL.L
            End If
            dVar1 = 2 * myHSL.L - dVar2
            myRGB.R = CInt(255 * Hue_2_RGB(dVar1, dVar2, myHSL.H + (1 / 3)))
            myRGB.G = CInt(255 * Hue_2_RGB(dVar1, dVar2, myHSL.H))
            myRGB.B = CInt(255 * Hue_2_RGB(dVar1, dVar2, myHSL.H - (1 / 3)))
        End If
    End Sub

    ''' <summary>
    ''' Maps a hue to a complement through a piecewise table in degrees rather than by adding 180.
    ''' For example, 30 degrees maps to 30*4+120 = 240 (hue 0.667), and 200 degrees maps to
    ''' (200-120)/4 = 20. Source is a ByVal copy, so scaling it does not touch the caller's value.
    ''' Saturation and lightness are copied, and results come back through the ByRef arguments.
    ''' </summary>
    Friend Function GetComplement(ByVal Source As HSLtype, ByRef Complement As HSLtype, ByRef LeftTriad As HSLtype, ByRef RightTriad As HSLtype) As Object
        Source.H = Source.H * 360
        If Source.H <= 30 Then
            Complement.H = Source.H * 4 + 120
        ElseIf Source.H <= 60 Then
            Complement.H = Source.H * 2 + 180
        ElseIf Source.H <= 120 Then
            Complement.H = Source.H + 240
        ElseIf Source.H <= 180 Then
            Complement.H = (Source.H - 121) / 4
        ElseIf Source.H <= 240 Then
            Complement.H = (Source.H - 120) / 4
        ElseIf Source.H <= 300 Then
            Complement.H = (Source.H - 180) / 2
        Else
            Complement.H = Source.H - 240
        End If
        Complement.H = Complement.H / 360
        Complement.S = Source.S
        Complement.L = Source.L

        ' The triads sit 0.111 of the circle either side of the complement, wrapping at 0 and 1. A
        ' complement of 0.05 gives a right triad of 1 + 0.05 - 0.111 = 0.939 and a left triad of
        ' 0.161.
        If Complement.H >= 0.111 Then
            RightTriad.H = Complement.H - 0.111
        Else
            RightTriad.H = 1 + Complement.H - 0.111
        End If
        RightTriad.S = Source.S
        RightTriad.L = Source.L

        If Complement.H <= 0.889 Then
            LeftTriad.H = Complement.H + 0.111
        Else
            LeftTriad.H = Complement.H + 0.111 - 1
        End If
        LeftTriad.S = Source.S
        LeftTriad.L = Source.L
    End Function

    ''' <summary>
    ''' Copies only the colour channels; alpha is dropped.
    ''' </summary>
    Friend Sub gColor2RGB(ByVal myColor As Color, ByRef myRGB As RGBtype)
        myRGB.R = myColor.R
        myRGB.G = myColor.G
        myRGB.B = myColor.B
    End Sub

    ''' <summary>
    ''' Three-value FromArgb gives an opaque colour and throws ArgumentException if a channel lies
    ''' outside 0..255.
    ''' </summary>
    Friend Sub gRGB2color(ByVal myRGB As RGBtype, ByRef myColor As Color)
        myColor = Color.FromArgb(myRGB.R, myRGB.G, myRGB.B)
    End Sub

    ''' <summary>
    ''' Channel level for one hue position. It rises from v1 to v2 over the first sixth of the
    ''' circle, holds v2 up to one half, falls back to v1 by two thirds, then stays at v1. The hue
    ''' is wrapped once into 0..1 because HSL2RGB passes H plus or minus one third.
    ''' </summary>
    Private Function Hue_2_RGB(ByRef v1 As Double, ByRef v2 As Double, ByRef vH As Double) As Double
        If vH < 0 Then vH = vH + 1
        If vH > 1 Then vH = vH - 1
        If 6 * vH < 1 Then
            Return v1 + (v2 - v1) * 6 * vH
        ElseIf 2 * vH < 1 Then
            Return v2
        ElseIf 3 * vH < 2 Then
            Return v1 + (v2 - v1) * ((2 / 3) - vH) * 6
        Else
            Return v1
        End If
    End Function

    Private Function min(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Dim dResult As Double = x
        If y < dResult Then dResult = y
        If z < dResult Then dResult = z
        Return dResult
    End Function

    Private Function max(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double
        Dim dResult As Double = x
        If y > dResult Then dResult = y
        If z > dResult Then dResult = z
        Return dResult
    End Function

    ''' <summary>
    ''' Hue, saturation and lightness, each 0..1 as RGB2HSL produces them; hue is a fraction of the
    ''' circle, not degrees.
    ''' </summary>
    Public Structure HSLtype
        Public H As Double
        Public S As Double
        Public L As Double
    End Structure

    Public Structure HueList
        Public HueCount As Integer
        Public HSLs As Collection
    End Structure

    ''' <summary>
    ''' Channels are held as Integer in 0..255.
    ''' </summary>
    Public Structure RGBtype
        Public R As Integer
        Public G As Integer
        Public B As Integer
    End Structure
End Module
