Partial Class frmGarmentEntry
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGarmentEntry))
        Me.objGarments = New IXVENOR.garments
        Me.lblid = New System.Windows.Forms.Label
        Me.lblowner = New System.Windows.Forms.Label
        Me.lblcategory = New System.Windows.Forms.Label
        Me.lblpattern = New System.Windows.Forms.Label
        Me.lblbrand = New System.Windows.Forms.Label
        Me.lblcleanInstructions = New System.Windows.Forms.Label
        Me.lblpictureLocation = New System.Windows.Forms.Label
        Me.lblstorageLocation = New System.Windows.Forms.Label
        Me.editid = New System.Windows.Forms.TextBox
        Me.editbrand = New System.Windows.Forms.TextBox
        Me.editcleanInstructions = New System.Windows.Forms.TextBox
        Me.editpictureLocation = New System.Windows.Forms.TextBox
        Me.editstorageLocation = New System.Windows.Forms.TextBox
        Me.lbllastWornDate = New System.Windows.Forms.Label
        Me.lbllastWashedDate = New System.Windows.Forms.Label
        Me.lblpurchaseLocation = New System.Windows.Forms.Label
        Me.lblpurchaseDate = New System.Windows.Forms.Label
        Me.lblsize = New System.Windows.Forms.Label
        Me.lblgarment_Id = New System.Windows.Forms.Label
        Me.editlastWornDate = New System.Windows.Forms.TextBox
        Me.editlastWashedDate = New System.Windows.Forms.TextBox
        Me.editpurchaseLocation = New System.Windows.Forms.TextBox
        Me.editpurchaseDate = New System.Windows.Forms.TextBox
        Me.editSecondaryColor = New System.Windows.Forms.TextBox
        Me.editgarment_Id = New System.Windows.Forms.TextBox
        Me.btnNavFirst = New System.Windows.Forms.Button
        Me.btnNavPrev = New System.Windows.Forms.Button
        Me.lblNavLocation = New System.Windows.Forms.Label
        Me.btnNavNext = New System.Windows.Forms.Button
        Me.btnLast = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.grSecondaryColors = New System.Windows.Forms.GroupBox
        Me.panGarmentPicture = New System.Windows.Forms.Panel
        Me.pbGarmentPicture = New System.Windows.Forms.PictureBox
        Me.lblDropPic = New System.Windows.Forms.Label
        Me.grPrimaryColors = New System.Windows.Forms.GroupBox
        Me.lblAddColors = New System.Windows.Forms.Label
        Me.cboCategory = New System.Windows.Forms.ComboBox
        Me.tcGarmentData = New System.Windows.Forms.TabControl
        Me.tpBasic = New System.Windows.Forms.TabPage
        Me.cboSize = New System.Windows.Forms.ComboBox
        Me.lblFabricType = New System.Windows.Forms.Label
        Me.cboFabricType = New System.Windows.Forms.ComboBox
        Me.cboPattern = New System.Windows.Forms.ComboBox
        Me.cboOwner = New System.Windows.Forms.ComboBox
        Me.tpAdvanced = New System.Windows.Forms.TabPage
        Me.editPrimaryColors = New System.Windows.Forms.TextBox
        Me.txtGoToId = New System.Windows.Forms.TextBox
        Me.lblGoToId = New System.Windows.Forms.Label
        Me.btnExportToFile = New System.Windows.Forms.Button
        CType(Me.objGarments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panGarmentPicture.SuspendLayout()
        Me.grPrimaryColors.SuspendLayout()
        Me.tcGarmentData.SuspendLayout()
        Me.tpBasic.SuspendLayout()
        Me.tpAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'objGarments
        '
        Me.objGarments.DataSetName = "garments"
        Me.objGarments.Locale = New System.Globalization.CultureInfo("en-US")
        '
        'lblid
        '
        Me.lblid.Location = New System.Drawing.Point(16, 184)
        Me.lblid.Name = "lblid"
        Me.lblid.TabIndex = 3
        Me.lblid.Text = "id"
        '
        'lblowner
        '
        Me.lblowner.Location = New System.Drawing.Point(8, 16)
        Me.lblowner.Name = "lblowner"
        Me.lblowner.TabIndex = 4
        Me.lblowner.Text = "Owner"
        '
        'lblcategory
        '
        Me.lblcategory.Location = New System.Drawing.Point(8, 40)
        Me.lblcategory.Name = "lblcategory"
        Me.lblcategory.TabIndex = 5
        Me.lblcategory.Text = "Category"
        '
        'lblpattern
        '
        Me.lblpattern.Location = New System.Drawing.Point(8, 64)
        Me.lblpattern.Name = "lblpattern"
        Me.lblpattern.TabIndex = 6
        Me.lblpattern.Text = "Pattern"
        '
        'lblbrand
        '
        Me.lblbrand.Location = New System.Drawing.Point(16, 15)
        Me.lblbrand.Name = "lblbrand"
        Me.lblbrand.TabIndex = 7
        Me.lblbrand.Text = "brand"
        '
        'lblcleanInstructions
        '
        Me.lblcleanInstructions.Location = New System.Drawing.Point(16, 40)
        Me.lblcleanInstructions.Name = "lblcleanInstructions"
        Me.lblcleanInstructions.TabIndex = 8
        Me.lblcleanInstructions.Text = "cleanInstructions"
        '
        'lblpictureLocation
        '
        Me.lblpictureLocation.Location = New System.Drawing.Point(16, 208)
        Me.lblpictureLocation.Name = "lblpictureLocation"
        Me.lblpictureLocation.Size = New System.Drawing.Size(104, 23)
        Me.lblpictureLocation.TabIndex = 9
        Me.lblpictureLocation.Text = "pictureLocation"
        '
        'lblstorageLocation
        '
        Me.lblstorageLocation.Location = New System.Drawing.Point(16, 112)
        Me.lblstorageLocation.Name = "lblstorageLocation"
        Me.lblstorageLocation.TabIndex = 10
        Me.lblstorageLocation.Text = "storageLocation"
        '
        'editid
        '
        Me.editid.Location = New System.Drawing.Point(120, 184)
        Me.editid.Name = "editid"
        Me.editid.ReadOnly = True
        Me.editid.TabIndex = 13
        Me.editid.Text = ""
        '
        'editbrand
        '
        Me.editbrand.Location = New System.Drawing.Point(120, 16)
        Me.editbrand.Name = "editbrand"
        Me.editbrand.TabIndex = 6
        Me.editbrand.Text = ""
        '
        'editcleanInstructions
        '
        Me.editcleanInstructions.Location = New System.Drawing.Point(120, 40)
        Me.editcleanInstructions.Name = "editcleanInstructions"
        Me.editcleanInstructions.TabIndex = 7
        Me.editcleanInstructions.Text = ""
        '
        'editpictureLocation
        '
        Me.editpictureLocation.Location = New System.Drawing.Point(120, 208)
        Me.editpictureLocation.Name = "editpictureLocation"
        Me.editpictureLocation.TabIndex = 14
        Me.editpictureLocation.Text = ""
        '
        'editstorageLocation
        '
        Me.editstorageLocation.Location = New System.Drawing.Point(120, 112)
        Me.editstorageLocation.Name = "editstorageLocation"
        Me.editstorageLocation.TabIndex = 10
        Me.editstorageLocation.Text = ""
        '
        'lbllastWornDate
        '
        Me.lbllastWornDate.Location = New System.Drawing.Point(16, 160)
        Me.lbllastWornDate.Name = "lbllastWornDate"
        Me.lbllastWornDate.TabIndex = 19
        Me.lbllastWornDate.Text = "lastWornDate"
        '
        'lbllastWashedDate
        '
        Me.lbllastWashedDate.Location = New System.Drawing.Point(16, 136)
        Me.lbllastWashedDate.Name = "lbllastWashedDate"
        Me.lbllastWashedDate.TabIndex = 20
        Me.lbllastWashedDate.Text = "lastWashedDate"
        '
        'lblpurchaseLocation
        '
        Me.lblpurchaseLocation.Location = New System.Drawing.Point(16, 64)
        Me.lblpurchaseLocation.Name = "lblpurchaseLocation"
        Me.lblpurchaseLocation.TabIndex = 21
        Me.lblpurchaseLocation.Text = "purchaseLocation"
        '
        'lblpurchaseDate
        '
        Me.lblpurchaseDate.Location = New System.Drawing.Point(16, 88)
        Me.lblpurchaseDate.Name = "lblpurchaseDate"
        Me.lblpurchaseDate.TabIndex = 22
        Me.lblpurchaseDate.Text = "purchaseDate"
        '
        'lblsize
        '
        Me.lblsize.Location = New System.Drawing.Point(8, 88)
        Me.lblsize.Name = "lblsize"
        Me.lblsize.TabIndex = 23
        Me.lblsize.Text = "Size"
        '
        'lblgarment_Id
        '
        Me.lblgarment_Id.Location = New System.Drawing.Point(16, 288)
        Me.lblgarment_Id.Name = "lblgarment_Id"
        Me.lblgarment_Id.TabIndex = 26
        Me.lblgarment_Id.Text = "garment_Id"
        '
        'editlastWornDate
        '
        Me.editlastWornDate.Location = New System.Drawing.Point(120, 160)
        Me.editlastWornDate.Name = "editlastWornDate"
        Me.editlastWornDate.ReadOnly = True
        Me.editlastWornDate.TabIndex = 12
        Me.editlastWornDate.Text = ""
        '
        'editlastWashedDate
        '
        Me.editlastWashedDate.Location = New System.Drawing.Point(120, 136)
        Me.editlastWashedDate.Name = "editlastWashedDate"
        Me.editlastWashedDate.TabIndex = 11
        Me.editlastWashedDate.Text = ""
        '
        'editpurchaseLocation
        '
        Me.editpurchaseLocation.Location = New System.Drawing.Point(120, 64)
        Me.editpurchaseLocation.Name = "editpurchaseLocation"
        Me.editpurchaseLocation.TabIndex = 8
        Me.editpurchaseLocation.Text = ""
        '
        'editpurchaseDate
        '
        Me.editpurchaseDate.Location = New System.Drawing.Point(120, 88)
        Me.editpurchaseDate.Name = "editpurchaseDate"
        Me.editpurchaseDate.TabIndex = 9
        Me.editpurchaseDate.Text = ""
        '
        'editSecondaryColor
        '
        Me.editSecondaryColor.BackColor = System.Drawing.SystemColors.Control
        Me.editSecondaryColor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.editSecondaryColor.ForeColor = System.Drawing.SystemColors.Control
        Me.editSecondaryColor.Location = New System.Drawing.Point(544, 360)
        Me.editSecondaryColor.Name = "editSecondaryColor"
        Me.editSecondaryColor.Size = New System.Drawing.Size(56, 13)
        Me.editSecondaryColor.TabIndex = 33
        Me.editSecondaryColor.TabStop = False
        Me.editSecondaryColor.Text = ""
        '
        'editgarment_Id
        '
        Me.editgarment_Id.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.objGarments, "garment.garment_Id"))
        Me.editgarment_Id.Location = New System.Drawing.Point(128, 296)
        Me.editgarment_Id.Name = "editgarment_Id"
        Me.editgarment_Id.TabIndex = 34
        Me.editgarment_Id.Text = ""
        '
        'btnNavFirst
        '
        Me.btnNavFirst.Location = New System.Drawing.Point(24, 336)
        Me.btnNavFirst.Name = "btnNavFirst"
        Me.btnNavFirst.Size = New System.Drawing.Size(40, 23)
        Me.btnNavFirst.TabIndex = 35
        Me.btnNavFirst.Text = "<<"
        '
        'btnNavPrev
        '
        Me.btnNavPrev.Location = New System.Drawing.Point(64, 336)
        Me.btnNavPrev.Name = "btnNavPrev"
        Me.btnNavPrev.Size = New System.Drawing.Size(35, 23)
        Me.btnNavPrev.TabIndex = 36
        Me.btnNavPrev.Text = "<"
        '
        'lblNavLocation
        '
        Me.lblNavLocation.BackColor = System.Drawing.Color.White
        Me.lblNavLocation.Location = New System.Drawing.Point(96, 336)
        Me.lblNavLocation.Name = "lblNavLocation"
        Me.lblNavLocation.Size = New System.Drawing.Size(95, 23)
        Me.lblNavLocation.TabIndex = 37
        Me.lblNavLocation.Text = "No Records"
        Me.lblNavLocation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnNavNext
        '
        Me.btnNavNext.Location = New System.Drawing.Point(192, 336)
        Me.btnNavNext.Name = "btnNavNext"
        Me.btnNavNext.Size = New System.Drawing.Size(35, 23)
        Me.btnNavNext.TabIndex = 38
        Me.btnNavNext.Text = ">"
        '
        'btnLast
        '
        Me.btnLast.Location = New System.Drawing.Point(224, 336)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.Size = New System.Drawing.Size(40, 23)
        Me.btnLast.TabIndex = 39
        Me.btnLast.Text = ">>"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(104, 8)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 40
        Me.btnAdd.Text = "&Add"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(192, 8)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 41
        Me.btnDelete.Text = "&Delete"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(280, 8)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.TabIndex = 43
        Me.btnSave.Text = "Save"
        '
        'grSecondaryColors
        '
        Me.grSecondaryColors.BackColor = System.Drawing.SystemColors.Control
        Me.grSecondaryColors.Location = New System.Drawing.Point(240, 152)
        Me.grSecondaryColors.Name = "grSecondaryColors"
        Me.grSecondaryColors.Size = New System.Drawing.Size(168, 96)
        Me.grSecondaryColors.TabIndex = 76
        Me.grSecondaryColors.TabStop = False
        Me.grSecondaryColors.Text = "Secondary Colors"
        '
        'panGarmentPicture
        '
        Me.panGarmentPicture.AllowDrop = True
        Me.panGarmentPicture.BackColor = System.Drawing.Color.Transparent
        Me.panGarmentPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panGarmentPicture.Controls.Add(Me.pbGarmentPicture)
        Me.panGarmentPicture.Controls.Add(Me.lblDropPic)
        Me.panGarmentPicture.Location = New System.Drawing.Point(456, 16)
        Me.panGarmentPicture.Name = "panGarmentPicture"
        Me.panGarmentPicture.Size = New System.Drawing.Size(144, 112)
        Me.panGarmentPicture.TabIndex = 78
        '
        'pbGarmentPicture
        '
        Me.pbGarmentPicture.BackColor = System.Drawing.Color.Transparent
        Me.pbGarmentPicture.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbGarmentPicture.Location = New System.Drawing.Point(-1, -1)
        Me.pbGarmentPicture.Name = "pbGarmentPicture"
        Me.pbGarmentPicture.Size = New System.Drawing.Size(144, 112)
        Me.pbGarmentPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbGarmentPicture.TabIndex = 78
        Me.pbGarmentPicture.TabStop = False
        '
        'lblDropPic
        '
        Me.lblDropPic.Location = New System.Drawing.Point(23, 39)
        Me.lblDropPic.Name = "lblDropPic"
        Me.lblDropPic.Size = New System.Drawing.Size(104, 23)
        Me.lblDropPic.TabIndex = 98
        Me.lblDropPic.Text = "Drag a picture here"
        '
        'grPrimaryColors
        '
        Me.grPrimaryColors.BackColor = System.Drawing.SystemColors.Control
        Me.grPrimaryColors.Controls.Add(Me.lblAddColors)
        Me.grPrimaryColors.Location = New System.Drawing.Point(24, 152)
        Me.grPrimaryColors.Name = "grPrimaryColors"
        Me.grPrimaryColors.Size = New System.Drawing.Size(160, 96)
        Me.grPrimaryColors.TabIndex = 96
        Me.grPrimaryColors.TabStop = False
        Me.grPrimaryColors.Text = "Primary Colors"
        '
        'lblAddColors
        '
        Me.lblAddColors.Location = New System.Drawing.Point(8, 32)
        Me.lblAddColors.Name = "lblAddColors"
        Me.lblAddColors.Size = New System.Drawing.Size(128, 32)
        Me.lblAddColors.TabIndex = 0
        Me.lblAddColors.Text = "To edit colors click the picture."
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.Items.AddRange(New Object() {"Belt", "Blouse", "Collared shirt (Long sleeved)", "Collared shirt (Short sleeved)", "Dress (Long)", "Dress (Short)", "Jeans", "Glove", "Ornament ", "Pants", "Pantyhose ", "Shoes", "Shorts", "Skirt (Long)", "Skirt (Short)", "Slacks", "Socks", "Suit", "Sweater", "Sweatshirt", "T Shirt", "Vest"})
        Me.cboCategory.Location = New System.Drawing.Point(120, 40)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(240, 21)
        Me.cboCategory.TabIndex = 2
        '
        'tcGarmentData
        '
        Me.tcGarmentData.Controls.Add(Me.tpBasic)
        Me.tcGarmentData.Controls.Add(Me.tpAdvanced)
        Me.tcGarmentData.Location = New System.Drawing.Point(8, 40)
        Me.tcGarmentData.Name = "tcGarmentData"
        Me.tcGarmentData.SelectedIndex = 0
        Me.tcGarmentData.Size = New System.Drawing.Size(432, 288)
        Me.tcGarmentData.TabIndex = 97
        '
        'tpBasic
        '
        Me.tpBasic.Controls.Add(Me.cboSize)
        Me.tpBasic.Controls.Add(Me.lblFabricType)
        Me.tpBasic.Controls.Add(Me.cboFabricType)
        Me.tpBasic.Controls.Add(Me.cboPattern)
        Me.tpBasic.Controls.Add(Me.cboOwner)
        Me.tpBasic.Controls.Add(Me.lblowner)
        Me.tpBasic.Controls.Add(Me.lblcategory)
        Me.tpBasic.Controls.Add(Me.cboCategory)
        Me.tpBasic.Controls.Add(Me.lblpattern)
        Me.tpBasic.Controls.Add(Me.lblsize)
        Me.tpBasic.Controls.Add(Me.grSecondaryColors)
        Me.tpBasic.Controls.Add(Me.grPrimaryColors)
        Me.tpBasic.Location = New System.Drawing.Point(4, 22)
        Me.tpBasic.Name = "tpBasic"
        Me.tpBasic.Size = New System.Drawing.Size(424, 262)
        Me.tpBasic.TabIndex = 0
        Me.tpBasic.Text = "Basic"
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.Items.AddRange(New Object() {"XXSmall", "XSmall", "Small", "Medium", "Large", "XLarge", "XXLarge"})
        Me.cboSize.Location = New System.Drawing.Point(120, 88)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(240, 21)
        Me.cboSize.TabIndex = 4
        '
        'lblFabricType
        '
        Me.lblFabricType.Location = New System.Drawing.Point(8, 112)
        Me.lblFabricType.Name = "lblFabricType"
        Me.lblFabricType.TabIndex = 100
        Me.lblFabricType.Text = "Fabric Type"
        '
        'cboFabricType
        '
        Me.cboFabricType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFabricType.Items.AddRange(New Object() {"Acrylic", "Cargo", "Cotton", "Denim", "Flannel", "Fleece", "Khaki", "Lacy", "Leather", "Polyester", "Rayon", "Silk", "Spandex", "Suade", "Tweed", "Wool", "Wrinkle-free"})
        Me.cboFabricType.Location = New System.Drawing.Point(120, 112)
        Me.cboFabricType.Name = "cboFabricType"
        Me.cboFabricType.Size = New System.Drawing.Size(240, 21)
        Me.cboFabricType.TabIndex = 5
        '
        'cboPattern
        '
        Me.cboPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPattern.Items.AddRange(New Object() {"Horizontal Stripes", "Plaid", "Print", "Solid", "Vertical Stripes"})
        Me.cboPattern.Location = New System.Drawing.Point(120, 64)
        Me.cboPattern.Name = "cboPattern"
        Me.cboPattern.Size = New System.Drawing.Size(240, 21)
        Me.cboPattern.TabIndex = 3
        '
        'cboOwner
        '
        Me.cboOwner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOwner.Items.AddRange(New Object() {" Edit"})
        Me.cboOwner.Location = New System.Drawing.Point(120, 16)
        Me.cboOwner.Name = "cboOwner"
        Me.cboOwner.Size = New System.Drawing.Size(240, 21)
        Me.cboOwner.TabIndex = 1
        '
        'tpAdvanced
        '
        Me.tpAdvanced.Controls.Add(Me.lblbrand)
        Me.tpAdvanced.Controls.Add(Me.editbrand)
        Me.tpAdvanced.Controls.Add(Me.lblcleanInstructions)
        Me.tpAdvanced.Controls.Add(Me.editcleanInstructions)
        Me.tpAdvanced.Controls.Add(Me.lblpurchaseLocation)
        Me.tpAdvanced.Controls.Add(Me.editpurchaseLocation)
        Me.tpAdvanced.Controls.Add(Me.lblpurchaseDate)
        Me.tpAdvanced.Controls.Add(Me.editpurchaseDate)
        Me.tpAdvanced.Controls.Add(Me.lblstorageLocation)
        Me.tpAdvanced.Controls.Add(Me.editstorageLocation)
        Me.tpAdvanced.Controls.Add(Me.editlastWashedDate)
        Me.tpAdvanced.Controls.Add(Me.lbllastWashedDate)
        Me.tpAdvanced.Controls.Add(Me.editlastWornDate)
        Me.tpAdvanced.Controls.Add(Me.lbllastWornDate)
        Me.tpAdvanced.Controls.Add(Me.lblid)
        Me.tpAdvanced.Controls.Add(Me.editid)
        Me.tpAdvanced.Controls.Add(Me.lblpictureLocation)
        Me.tpAdvanced.Controls.Add(Me.editpictureLocation)
        Me.tpAdvanced.Controls.Add(Me.lblgarment_Id)
        Me.tpAdvanced.Controls.Add(Me.editgarment_Id)
        Me.tpAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tpAdvanced.Name = "tpAdvanced"
        Me.tpAdvanced.Size = New System.Drawing.Size(424, 262)
        Me.tpAdvanced.TabIndex = 1
        Me.tpAdvanced.Text = "Advanced"
        '
        'editPrimaryColors
        '
        Me.editPrimaryColors.BackColor = System.Drawing.SystemColors.Control
        Me.editPrimaryColors.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.editPrimaryColors.ForeColor = System.Drawing.SystemColors.Control
        Me.editPrimaryColors.Location = New System.Drawing.Point(544, 336)
        Me.editPrimaryColors.Name = "editPrimaryColors"
        Me.editPrimaryColors.Size = New System.Drawing.Size(56, 13)
        Me.editPrimaryColors.TabIndex = 98
        Me.editPrimaryColors.TabStop = False
        Me.editPrimaryColors.Text = ""
        '
        'txtGoToId
        '
        Me.txtGoToId.Location = New System.Drawing.Point(384, 337)
        Me.txtGoToId.Name = "txtGoToId"
        Me.txtGoToId.Size = New System.Drawing.Size(56, 20)
        Me.txtGoToId.TabIndex = 99
        Me.txtGoToId.Text = ""
        '
        'lblGoToId
        '
        Me.lblGoToId.Location = New System.Drawing.Point(320, 339)
        Me.lblGoToId.Name = "lblGoToId"
        Me.lblGoToId.Size = New System.Drawing.Size(48, 16)
        Me.lblGoToId.TabIndex = 100
        Me.lblGoToId.Text = "Go to Id:"
        '
        'btnExportToFile
        '
        Me.btnExportToFile.Location = New System.Drawing.Point(464, 160)
        Me.btnExportToFile.Name = "btnExportToFile"
        Me.btnExportToFile.Size = New System.Drawing.Size(128, 32)
        Me.btnExportToFile.TabIndex = 101
        Me.btnExportToFile.Text = "Export to File"
        Me.btnExportToFile.Visible = False
        '
        'frmGarmentEntry
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(608, 382)
        Me.Controls.Add(Me.btnExportToFile)
        Me.Controls.Add(Me.lblGoToId)
        Me.Controls.Add(Me.txtGoToId)
        Me.Controls.Add(Me.editPrimaryColors)
        Me.Controls.Add(Me.editSecondaryColor)
        Me.Controls.Add(Me.tcGarmentData)
        Me.Controls.Add(Me.panGarmentPicture)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnNavFirst)
        Me.Controls.Add(Me.btnNavPrev)
        Me.Controls.Add(Me.lblNavLocation)
        Me.Controls.Add(Me.btnNavNext)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnDelete)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(616, 416)
        Me.MinimumSize = New System.Drawing.Size(616, 416)
        Me.Name = "frmGarmentEntry"
        Me.Text = "Garment Entry"
        CType(Me.objGarments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panGarmentPicture.ResumeLayout(False)
        Me.grPrimaryColors.ResumeLayout(False)
        Me.tcGarmentData.ResumeLayout(False)
        Me.tpBasic.ResumeLayout(False)
        Me.tpAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

    Friend WithEvents lblstorageLocation As System.Windows.Forms.Label
    Friend WithEvents lblDropPic As System.Windows.Forms.Label
    Friend WithEvents tpBasic As System.Windows.Forms.TabPage
    Friend WithEvents tpAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents objGarments As garments
    Friend WithEvents lblid As System.Windows.Forms.Label
    Friend WithEvents lblowner As System.Windows.Forms.Label
    Friend WithEvents lblcategory As System.Windows.Forms.Label
    Friend WithEvents lblpattern As System.Windows.Forms.Label
    Friend WithEvents lblbrand As System.Windows.Forms.Label
    Friend WithEvents lblcleanInstructions As System.Windows.Forms.Label
    Friend WithEvents editPrimaryColors As System.Windows.Forms.TextBox
    Friend WithEvents lblpictureLocation As System.Windows.Forms.Label
    Friend WithEvents cboSize As System.Windows.Forms.ComboBox
    Friend WithEvents editid As System.Windows.Forms.TextBox
    Friend WithEvents editbrand As System.Windows.Forms.TextBox
    Friend WithEvents editcleanInstructions As System.Windows.Forms.TextBox
    Friend WithEvents editpictureLocation As System.Windows.Forms.TextBox
    Friend WithEvents editstorageLocation As System.Windows.Forms.TextBox
    Friend WithEvents lbllastWornDate As System.Windows.Forms.Label
    Friend WithEvents lbllastWashedDate As System.Windows.Forms.Label
    Friend WithEvents lblpurchaseLocation As System.Windows.Forms.Label
    Friend WithEvents lblpurchaseDate As System.Windows.Forms.Label
    Friend WithEvents lblsize As System.Windows.Forms.Label
    Friend WithEvents lblAddColors As System.Windows.Forms.Label
    Friend WithEvents lblFabricType As System.Windows.Forms.Label
    Friend WithEvents lblgarment_Id As System.Windows.Forms.Label
    Friend WithEvents editlastWornDate As System.Windows.Forms.TextBox
    Friend WithEvents editlastWashedDate As System.Windows.Forms.TextBox
    Friend WithEvents editpurchaseLocation As System.Windows.Forms.TextBox
    Friend WithEvents cboOwner As System.Windows.Forms.ComboBox
    Friend WithEvents editpurchaseDate As System.Windows.Forms.TextBox
    Friend WithEvents editSecondaryColor As System.Windows.Forms.TextBox
    Friend WithEvents editgarment_Id As System.Windows.Forms.TextBox
    Friend WithEvents btnNavFirst As System.Windows.Forms.Button
    Friend WithEvents btnNavPrev As System.Windows.Forms.Button
    Friend WithEvents lblNavLocation As System.Windows.Forms.Label
    Friend WithEvents cboFabricType As System.Windows.Forms.ComboBox
    Friend WithEvents txtGoToId As System.Windows.Forms.TextBox
    Friend WithEvents btnNavNext As System.Windows.Forms.Button
    Friend WithEvents tcGarmentData As System.Windows.Forms.TabControl
    Friend WithEvents btnLast As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents grSecondaryColors As System.Windows.Forms.GroupBox
    Friend WithEvents panGarmentPicture As System.Windows.Forms.Panel
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cboPattern As System.Windows.Forms.ComboBox
    Friend WithEvents pbGarmentPicture As System.Windows.Forms.PictureBox
    Friend WithEvents lblGoToId As System.Windows.Forms.Label
    Friend WithEvents grPrimaryColors As System.Windows.Forms.GroupBox
    Friend WithEvents btnExportToFile As System.Windows.Forms.Button
End Class
