Partial Class frmGenOutfit
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose( _
   ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportDir As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFilters As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnfilter As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWeatherPrefs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChooseOwners As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents MnuOptionsWeather As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEditWeatherPrefs As System.Windows.Forms.MenuItem
    Friend WithEvents ViewHistoricalOutfits As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents pBottom As System.Windows.Forms.Panel
    Friend WithEvents pMiddle As System.Windows.Forms.Panel
    Friend WithEvents pTop As System.Windows.Forms.Panel
    Friend WithEvents clbTop As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbMiddle As System.Windows.Forms.CheckedListBox
    Friend WithEvents clbBottom As System.Windows.Forms.CheckedListBox
    Friend WithEvents FBDProcessDir As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents OFDOpen As System.Windows.Forms.OpenFileDialog

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGenOutfit))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuEdit = New System.Windows.Forms.MenuItem
        Me.mnuImportDir = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.MnuNew = New System.Windows.Forms.MenuItem
        Me.mnuFilters = New System.Windows.Forms.MenuItem
        Me.mnuUnfilter = New System.Windows.Forms.MenuItem
        Me.mnuWeatherPrefs = New System.Windows.Forms.MenuItem
        Me.mnuChooseOwners = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MnuOptions = New System.Windows.Forms.MenuItem
        Me.MnuOptionsWeather = New System.Windows.Forms.MenuItem
        Me.mnuEditWeatherPrefs = New System.Windows.Forms.MenuItem
        Me.ViewHistoricalOutfits = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.pBottom = New System.Windows.Forms.Panel
        Me.pMiddle = New System.Windows.Forms.Panel
        Me.pTop = New System.Windows.Forms.Panel
        Me.clbTop = New System.Windows.Forms.CheckedListBox
        Me.clbMiddle = New System.Windows.Forms.CheckedListBox
        Me.clbBottom = New System.Windows.Forms.CheckedListBox
        Me.FBDProcessDir = New System.Windows.Forms.FolderBrowserDialog
        Me.OFDOpen = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEdit, Me.mnuFilters, Me.mnuChooseOwners, Me.MenuItem1, Me.MnuOptions, Me.MenuItem4})
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 0
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuImportDir, Me.MenuItem3, Me.MenuItem6, Me.mnuOpen, Me.MnuNew})
        Me.mnuEdit.Text = "File"
        '
        'mnuImportDir
        '
        Me.mnuImportDir.Index = 0
        Me.mnuImportDir.Text = "Process Dir ..."
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "Edit Garments"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "-"
        '
        'mnuOpen
        '
        Me.mnuOpen.Index = 3
        Me.mnuOpen.Text = "Open"
        '
        'MnuNew
        '
        Me.MnuNew.Index = 4
        Me.MnuNew.Text = "New"
        '
        'mnuFilters
        '
        Me.mnuFilters.Index = 1
        Me.mnuFilters.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuUnfilter, Me.mnuWeatherPrefs})
        Me.mnuFilters.Text = "Filters"
        '
        'mnuUnfilter
        '
        Me.mnuUnfilter.Index = 0
        Me.mnuUnfilter.Text = "Arrange by Dates"
        '
        'mnuWeatherPrefs
        '
        Me.mnuWeatherPrefs.Index = 1
        Me.mnuWeatherPrefs.Text = "Weather Prefs For"
        '
        'mnuChooseOwners
        '
        Me.mnuChooseOwners.Index = 2
        Me.mnuChooseOwners.Text = "Choose Owners"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.Text = "Print Clibration Sheet"
        Me.MenuItem1.Visible = False
        '
        'MnuOptions
        '
        Me.MnuOptions.Index = 4
        Me.MnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MnuOptionsWeather, Me.mnuEditWeatherPrefs, Me.ViewHistoricalOutfits})
        Me.MnuOptions.Text = "Options"
        '
        'MnuOptionsWeather
        '
        Me.MnuOptionsWeather.Index = 0
        Me.MnuOptionsWeather.Text = "Set Weather Location..."
        '
        'mnuEditWeatherPrefs
        '
        Me.mnuEditWeatherPrefs.Index = 1
        Me.mnuEditWeatherPrefs.Text = "Edit Weather Prefs for"
        '
        'ViewHistoricalOutfits
        '
        Me.ViewHistoricalOutfits.Index = 2
        Me.ViewHistoricalOutfits.Text = "View Historical Outfits for"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 5
        Me.MenuItem4.Text = ""
        '
        'pBottom
        '
        Me.pBottom.AutoScroll = True
        Me.pBottom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pBottom.Location = New System.Drawing.Point(30, 296)
        Me.pBottom.Name = "pBottom"
        Me.pBottom.Size = New System.Drawing.Size(464, 120)
        Me.pBottom.TabIndex = 8
        '
        'pMiddle
        '
        Me.pMiddle.AutoScroll = True
        Me.pMiddle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pMiddle.Location = New System.Drawing.Point(30, 152)
        Me.pMiddle.Name = "pMiddle"
        Me.pMiddle.Size = New System.Drawing.Size(464, 112)
        Me.pMiddle.TabIndex = 7
        '
        'pTop
        '
        Me.pTop.AutoScroll = True
        Me.pTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pTop.Location = New System.Drawing.Point(30, 8)
        Me.pTop.Name = "pTop"
        Me.pTop.Size = New System.Drawing.Size(464, 120)
        Me.pTop.TabIndex = 6
        '
        'clbTop
        '
        Me.clbTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.clbTop.CheckOnClick = True
        Me.clbTop.Items.AddRange(New Object() {"Belt", "Blouse", "Collared shirt (Long sleeved)", "Collared shirt (Short sleeved)", "Dress (Long)", "Dress (Short)", "Glove", "Jeans", "Ornament ", "Pants", "Pantyhose ", "Shoes", "Shorts", "Skirt (Long)", "Skirt (Short)", "Slacks", "Socks", "Suit", "Sweater", "Sweatshirt", "T Shirt", "Vest"})
        Me.clbTop.Location = New System.Drawing.Point(-120, 8)
        Me.clbTop.Name = "clbTop"
        Me.clbTop.ScrollAlwaysVisible = True
        Me.clbTop.Size = New System.Drawing.Size(144, 122)
        Me.clbTop.Sorted = True
        Me.clbTop.TabIndex = 11
        Me.clbTop.Tag = "0"
        '
        'clbMiddle
        '
        Me.clbMiddle.CheckOnClick = True
        Me.clbMiddle.Items.AddRange(New Object() {"Belt", "Blouse", "Collared shirt (Long sleeved)", "Collared shirt (Short sleeved)", "Dress (Long)", "Dress (Short)", "Glove", "Jeans", "Ornament ", "Pants", "Pantyhose ", "Shoes", "Shorts", "Skirt (Long)", "Skirt (Short)", "Slacks", "Socks", "Suit", "Sweater", "Sweatshirt", "T Shirt", "Vest"})
        Me.clbMiddle.Location = New System.Drawing.Point(-120, 152)
        Me.clbMiddle.Name = "clbMiddle"
        Me.clbMiddle.Size = New System.Drawing.Size(144, 124)
        Me.clbMiddle.Sorted = True
        Me.clbMiddle.TabIndex = 12
        Me.clbMiddle.Tag = "1"
        '
        'clbBottom
        '
        Me.clbBottom.CheckOnClick = True
        Me.clbBottom.Items.AddRange(New Object() {"Belt", "Blouse", "Collared shirt (Long sleeved)", "Collared shirt (Short sleeved)", "Dress (Long)", "Dress (Short)", "Glove", "Jeans", "Ornament ", "Pants", "Pantyhose ", "Shoes", "Shorts", "Skirt (Long)", "Skirt (Short)", "Slacks", "Socks", "Suit", "Sweater", "Sweatshirt", "T Shirt", "Vest"})
        Me.clbBottom.Location = New System.Drawing.Point(-120, 296)
        Me.clbBottom.Name = "clbBottom"
        Me.clbBottom.Size = New System.Drawing.Size(144, 124)
        Me.clbBottom.Sorted = True
        Me.clbBottom.TabIndex = 13
        Me.clbBottom.Tag = "2"
        '
        'OFDOpen
        '
        Me.OFDOpen.DefaultExt = "vcl"
        Me.OFDOpen.Filter = "Fash-N-Friend|*.vcl|All files|*.*"
        Me.OFDOpen.Title = "Open Fash-N-Friend Database"
        '
        'frmGenOutfit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 449)
        Me.Controls.Add(Me.clbBottom)
        Me.Controls.Add(Me.clbMiddle)
        Me.Controls.Add(Me.clbTop)
        Me.Controls.Add(Me.pBottom)
        Me.Controls.Add(Me.pMiddle)
        Me.Controls.Add(Me.pTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmGenOutfit"
        Me.Text = "Fash-N-Friend: Generate Outfit. Use Options->Set Weather Location "
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
