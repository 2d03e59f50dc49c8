Partial Class frmWeatherRange
    Inherits System.Windows.Forms.Form

    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckedListBox2 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox3 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox4 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox5 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox6 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox7 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox8 As System.Windows.Forms.CheckedListBox
    Friend WithEvents CheckedListBox9 As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtLowTemp As System.Windows.Forms.TextBox
    Friend WithEvents txtMidTemp As System.Windows.Forms.TextBox
    Friend WithEvents txtHighTemp As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button

#Region " Windows Form Designer generated code "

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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWeatherRange))
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckedListBox2 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox3 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox4 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox5 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox6 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox7 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox8 = New System.Windows.Forms.CheckedListBox
        Me.CheckedListBox9 = New System.Windows.Forms.CheckedListBox
        Me.txtLowTemp = New System.Windows.Forms.TextBox
        Me.txtMidTemp = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtHighTemp = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnSave = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(120, 40)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox1.Sorted = True
        Me.CheckedListBox1.TabIndex = 0
        Me.CheckedListBox1.Tag = "1"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Tempature"
        '
        'CheckedListBox2
        '
        Me.CheckedListBox2.CheckOnClick = True
        Me.CheckedListBox2.Location = New System.Drawing.Point(288, 40)
        Me.CheckedListBox2.Name = "CheckedListBox2"
        Me.CheckedListBox2.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox2.Sorted = True
        Me.CheckedListBox2.TabIndex = 4
        Me.CheckedListBox2.Tag = "4"
        '
        'CheckedListBox3
        '
        Me.CheckedListBox3.CheckOnClick = True
        Me.CheckedListBox3.Location = New System.Drawing.Point(456, 40)
        Me.CheckedListBox3.Name = "CheckedListBox3"
        Me.CheckedListBox3.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox3.Sorted = True
        Me.CheckedListBox3.TabIndex = 5
        Me.CheckedListBox3.Tag = "7"
        '
        'CheckedListBox4
        '
        Me.CheckedListBox4.CheckOnClick = True
        Me.CheckedListBox4.Location = New System.Drawing.Point(456, 176)
        Me.CheckedListBox4.Name = "CheckedListBox4"
        Me.CheckedListBox4.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox4.Sorted = True
        Me.CheckedListBox4.TabIndex = 8
        Me.CheckedListBox4.Tag = "8"
        '
        'CheckedListBox5
        '
        Me.CheckedListBox5.CheckOnClick = True
        Me.CheckedListBox5.Location = New System.Drawing.Point(288, 176)
        Me.CheckedListBox5.Name = "CheckedListBox5"
        Me.CheckedListBox5.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox5.Sorted = True
        Me.CheckedListBox5.TabIndex = 7
        Me.CheckedListBox5.Tag = "5"
        '
        'CheckedListBox6
        '
        Me.CheckedListBox6.CheckOnClick = True
        Me.CheckedListBox6.Location = New System.Drawing.Point(120, 176)
        Me.CheckedListBox6.Name = "CheckedListBox6"
        Me.CheckedListBox6.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox6.Sorted = True
        Me.CheckedListBox6.TabIndex = 6
        Me.CheckedListBox6.Tag = "2"
        '
        'CheckedListBox7
        '
        Me.CheckedListBox7.CheckOnClick = True
        Me.CheckedListBox7.Location = New System.Drawing.Point(456, 312)
        Me.CheckedListBox7.Name = "CheckedListBox7"
        Me.CheckedListBox7.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox7.Sorted = True
        Me.CheckedListBox7.TabIndex = 11
        Me.CheckedListBox7.Tag = "9"
        '
        'CheckedListBox8
        '
        Me.CheckedListBox8.CheckOnClick = True
        Me.CheckedListBox8.Location = New System.Drawing.Point(288, 312)
        Me.CheckedListBox8.Name = "CheckedListBox8"
        Me.CheckedListBox8.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox8.Sorted = True
        Me.CheckedListBox8.TabIndex = 10
        Me.CheckedListBox8.Tag = "6"
        '
        'CheckedListBox9
        '
        Me.CheckedListBox9.CheckOnClick = True
        Me.CheckedListBox9.Location = New System.Drawing.Point(120, 312)
        Me.CheckedListBox9.Name = "CheckedListBox9"
        Me.CheckedListBox9.Size = New System.Drawing.Size(160, 124)
        Me.CheckedListBox9.Sorted = True
        Me.CheckedListBox9.TabIndex = 9
        Me.CheckedListBox9.Tag = "3"
        '
        'txtLowTemp
        '
        Me.txtLowTemp.Location = New System.Drawing.Point(176, 16)
        Me.txtLowTemp.Name = "txtLowTemp"
        Me.txtLowTemp.Size = New System.Drawing.Size(48, 20)
        Me.txtLowTemp.TabIndex = 15
        Me.txtLowTemp.Text = "40"
        '
        'txtMidTemp
        '
        Me.txtMidTemp.Location = New System.Drawing.Point(344, 16)
        Me.txtMidTemp.Name = "txtMidTemp"
        Me.txtMidTemp.Size = New System.Drawing.Size(48, 20)
        Me.txtMidTemp.TabIndex = 17
        Me.txtMidTemp.Text = "55"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(232, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 16)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "<"
        '
        'txtHighTemp
        '
        Me.txtHighTemp.Location = New System.Drawing.Point(512, 16)
        Me.txtHighTemp.Name = "txtHighTemp"
        Me.txtHighTemp.Size = New System.Drawing.Size(48, 20)
        Me.txtHighTemp.TabIndex = 18
        Me.txtHighTemp.Text = "70"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(392, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "<"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(16, 48)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 32)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Text = "Save"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 104)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 40)
        Me.Button1.TabIndex = 21
        Me.Button1.Text = "TmpDeleteAll"
        '
        'frmWeatherRange
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(632, 446)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtHighTemp)
        Me.Controls.Add(Me.txtMidTemp)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtLowTemp)
        Me.Controls.Add(Me.CheckedListBox7)
        Me.Controls.Add(Me.CheckedListBox8)
        Me.Controls.Add(Me.CheckedListBox9)
        Me.Controls.Add(Me.CheckedListBox4)
        Me.Controls.Add(Me.CheckedListBox5)
        Me.Controls.Add(Me.CheckedListBox6)
        Me.Controls.Add(Me.CheckedListBox3)
        Me.Controls.Add(Me.CheckedListBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(640, 480)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "frmWeatherRange"
        Me.Text = "Specify Your Weather Configuration"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
