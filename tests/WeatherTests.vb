''' <summary>
''' Tests the weather features: choosing a forecast location, showing the forecast in the main
''' window's title, and per-owner temperature preferences that tick clothing categories. One local
''' HTTP server, started once for the class, answers feed requests from lines in a temporary file
''' and is reached through the http_proxy variable. Wardrobe gives one owner preferences in several
''' slots. Each test starts the main window with that wardrobe, sometimes after saving a feed
''' location with SaveSetting, which the window picks up at start.
''' </summary>
Public Class WeatherTests
    ''' <summary>
    ''' Shared initializers run in declaration order, so this path exists before StartFeed writes
    ''' the forecast lines to it.
    ''' </summary>
    Private Shared ReadOnly forecasts As String = IO.Path.GetTempFileName()
    Private Shared ReadOnly feed As WeatherFeedServer = StartFeed()

    ''' <summary>
    ''' The feed stand-in on a free local port, reached as the program's proxy, as the README says.
    ''' </summary>
    Private Shared Function StartFeed() As WeatherFeedServer
        ' Each line holds the location code from the feed's p parameter, a weekday, a date, the
        ' low, the high and the conditions. The expected title is built from these three lines.
        IO.File.WriteAllLines(forecasts, {"/TEST0001,Mon,15 Dec 2026,30,45,Sunny", "/TEST0001,Tue,16 Dec 2026,31,62,Rain", "/TEST0001,Wed,17 Dec 2026,20,75,Snow"})
        ' Binding port 0 lets the system pick a free loopback port. The probe is stopped so the
        ' server can bind that same port.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim server As New WeatherFeedServer(forecasts)
        server.Start(port)
        ' Requests that honour http_proxy go to this server instead of the feed's own host.
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Return server
    End Function

    ''' <summary>
    ''' The feed address expected to be saved after the forecast page for TEST0001 is visited: the
    ''' code becomes p, and u=f is appended.
    ''' </summary>
    Private Const TestFeed As String = "http://xml.weather.yahoo.com/forecastrss?p=/TEST0001&u=f"
    ''' <summary>
    ''' The first day is labelled Today and the others by weekday, each giving Low, High and the
    ''' conditions.
    ''' </summary>
    Private Const Forecast As String = "Fash-N-Friend: Today - Low:30 High:45 Sunny | Tue - Low:31 High:62 Rain | Wed - Low:20 High:75 Snow"

    ''' <summary>
    ''' D'Arcy's preferences: up to 55 degrees a sweater and no T shirt on top; up to 70 the reverse.
    ''' </summary>
    Private Shared Function Wardrobe() As garments
        Dim db As New garments
        db.Owners.Rows.Add("D'Arcy", "T")
        ' Each array gives slot, high temperature, category and checked, in the order of the
        ' Location, HighTempature, Category and Checked columns.
        For Each pref As Object() In {New Object() {"4", "55", "Sweater", True}, New Object() {"4", "55", "T Shirt", False}, New Object() {"7", "70", "T Shirt", True}, New Object() {"7", "70", "Sweater", False}, New Object() {"1", "40", "Vest", True}}
            db.T_Categories_Tempature.Rows.Add("D'Arcy", pref(0), pref(1), pref(2), pref(3))
        Next
        Return db
    End Function

    <Fact>
    Public Sub SetWeatherLocationSavesTheFeedAndShowsTheForecastInTheTitle()
        OnUi(Sub()
                 NewWorkFolder()
                 Dim main As frmGenOutfit = StartMain(Wardrobe())
                 main.MnuOptionsWeather.PerformClick()
                 Dim chooser As IEWeatherChooser = Application.OpenForms.OfType(Of IEWeatherChooser).Single()
                 ' The chooser opens on the weather site's home page.
                 Assert.Equal("http://weather.yahoo.com", chooser.ieBrowser.LocationURL)
                 TypeInto(chooser.ieBrowser, "http://weather.yahoo.com/forecast/TEST0001_f.html")
                 Dim titleSetElsewhere As Boolean = False
                 ' Records whether any title change came from a thread other than the window's.
                 AddHandler main.TextChanged, Sub() titleSetElsewhere = titleSetElsewhere Or main.InvokeRequired
                 chooser.Close()
                 Pump()
                 ' The setting key is read with its spelling exactly as the program stores it.
                 Assert.Equal(TestFeed, GetSetting("IXVENOR", "Startup", "WatherLocation"))
                 Assert.Equal(Forecast, main.Text)
                 Assert.False(titleSetElsewhere)

                 main.MnuOptionsWeather.PerformClick()
                 chooser = Application.OpenForms.OfType(Of IEWeatherChooser).Single()
                 ' No feed line has this code, so the title reports that the weather could not be
                 ' determined.
                 TypeInto(chooser.ieBrowser, "http://weather.yahoo.com/forecast/UNKNOWN1_f.html")
                 chooser.Close()
                 Pump()
                 Assert.StartsWith("Fash-N-Friend: Unable to determine Weather", main.Text)
                 main.Close()

                 ' A saved location that cannot be fetched shows its error on the window's thread.
                 SaveSetting("IXVENOR", "Startup", "WatherLocation", "not a feed")
                 Dim errorShownOnWindowThread As Boolean = False
                 ' Queued before StartMain, because the error dialog appears while the window
                 ' starts.
                 AnswerDialogs(Sub(box)
                                   errorShownOnWindowThread = Not box.InvokeRequired
                                   ClickButton("OK")(box)
                               End Sub)
                 main = StartMain(Wardrobe())
                 Assert.True(errorShownOnWindowThread)
                 Assert.StartsWith("Fash-N-Friend: Unable to determine Weather", main.Text)
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub WeatherPrefsForAnOwnerTicksTheBandsCategoriesAndIsAppliedAtTheNextStart()
        OnUi(Sub()
                 NewWorkFolder()
                 ' No forecast: the categories stay as they are.
                 Dim main As frmGenOutfit = StartMain(Wardrobe())
                 ' The first submenu item turns weather preferences on for the owner.
                 main.mnuWeatherPrefs.MenuItems(0).PerformClick()
                 Assert.True(main.mnuWeatherPrefs.MenuItems(0).Checked)
                 Assert.True(main.clbTop.GetItemChecked(main.clbTop.FindStringExact("T Shirt")))
                 Assert.True(main.clbTop.GetItemChecked(main.clbTop.FindStringExact("Sweater")))
                 main.Close()

                 SaveSetting("IXVENOR", "Startup", "WatherLocation", TestFeed)
                 main = StartMain(Wardrobe())
                 Assert.Equal(Forecast, main.Text)
                 ' The preference stays on across a restart.
                 Assert.True(main.mnuWeatherPrefs.MenuItems(0).Checked)
                 ' Today's high of 45 lies in the band up to 55.
                 Assert.True(main.clbTop.GetItemChecked(main.clbTop.FindStringExact("Sweater")))
                 Assert.False(main.clbTop.GetItemChecked(main.clbTop.FindStringExact("T Shirt")))
                 main.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub EditWeatherPrefsShowsEveryCategoryAsSavedAndSaveKeepsARowPerCategoryAndSlot()
        OnUi(Sub()
                 NewWorkFolder()
                 Dim db As garments = Wardrobe()
                 ' Adds a slot 9 row with a high of 75 for this owner, and a row for a second
                 ' owner that the editor must leave alone.
                 db.T_Categories_Tempature.Rows.Add("D'Arcy", "9", "75", "Shoes", True)
                 db.T_Categories_Tempature.Rows.Add("Dana", "1", "50", "Vest", True)
                 Dim main As frmGenOutfit = StartMain(db)
                 main.mnuEditWeatherPrefs.MenuItems(0).PerformClick()
                 Dim prefs As frmWeatherRange = Application.OpenForms.OfType(Of frmWeatherRange).Single()
                 ' The high limit shown is expected to be 75, from the slot 9 row.
                 Assert.Equal({"40", "55", "75"}, {prefs.txtLowTemp.Text, prefs.txtMidTemp.Text, prefs.txtHighTemp.Text})
                 Dim lists() As CheckedListBox = FindControls(Of CheckedListBox)(prefs).ToArray()
                 ' There are nine lists, one per slot, and each lists every category of clbTop.
                 Assert.Equal(9, lists.Length)
                 Assert.All(lists, Sub(list) Assert.Equal(main.clbTop.Items.Count, list.Items.Count))
                 Assert.Equal({"Sweater"}, prefs.CheckedListBox2.CheckedItems.Cast(Of String))
                 Assert.Equal({"Shoes"}, prefs.CheckedListBox7.CheckedItems.Cast(Of String))

                 ' Ticking Pants in CheckedListBox6 is expected to save a checked Pants row for
                 ' slot 2 with a high of 40.
                 prefs.CheckedListBox6.SetItemChecked(prefs.CheckedListBox6.FindStringExact("Pants"), True)
                 prefs.txtMidTemp.Text = "60"
                 prefs.btnSave.PerformClick()
                 Dim rows() As DataRow = GobjGarments.T_Categories_Tempature.Select("Owner = 'D''Arcy'")
                 ' Save writes one row per category per slot for this owner, nine times the
                 ' category count, replacing the rows that were there.
                 Assert.Equal(9 * main.clbTop.Items.Count, rows.Length)
                 ' The middle temperature of 60 is expected on every slot 5 row.
                 Assert.Equal(main.clbTop.Items.Count, GobjGarments.T_Categories_Tempature.Select("Owner = 'D''Arcy' and Location = '5' and HighTempature = '60'").Length)
                 Assert.Single(GobjGarments.T_Categories_Tempature.Select("Owner = 'D''Arcy' and Location = '2' and HighTempature = '40' and Category = 'Pants' and Checked = true"))
                 ' Button1 removes every row of this owner and keeps the other owner's row.
                 prefs.Button1.PerformClick()
                 Assert.Empty(GobjGarments.T_Categories_Tempature.Select("Owner = 'D''Arcy'"))
                 Assert.Single(GobjGarments.T_Categories_Tempature.Select("Owner = 'Dana'"))
                 prefs.Close()
                 main.Close()
             End Sub)
    End Sub
End Class
