<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucPI
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucPI))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnMenu = New J2.myButton()
        Me.MyLabel1 = New J2.myLabel()
        Me.MyLabel2 = New J2.myLabel()
        Me.dtpETA = New J2.myDateTimePicker()
        Me.MyLabel3 = New J2.myLabel()
        Me.MyLabel4 = New J2.myLabel()
        Me.MyLabel5 = New J2.myLabel()
        Me.txtColour = New J2.myTextBox()
        Me.txtSize = New J2.myTextBox()
        Me.txtStyle = New J2.myTextBox()
        Me.txtInstallationChargeCode = New J2.myTextBox()
        Me.pbPlugin = New System.Windows.Forms.PictureBox()
        Me.txtStyleDesc = New J2.myTextBox()
        Me.MyLabel6 = New J2.myLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbPlugin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnMenu, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.dtpETA, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel4, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel5, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtColour, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSize, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtStyle, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtInstallationChargeCode, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pbPlugin, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtStyleDesc, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.MyLabel6, 1, 6)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(500, 244)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.AutoSize = True
        Me.btnMenu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.Location = New System.Drawing.Point(482, 3)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(15, 12)
        Me.btnMenu.TabIndex = 11
        Me.btnMenu.UseVisualStyleBackColor = True
        '
        'MyLabel1
        '
        Me.MyLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLabel1.AutoSize = True
        Me.MyLabel1.Location = New System.Drawing.Point(59, 44)
        Me.MyLabel1.Name = "MyLabel1"
        Me.MyLabel1.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel1.Size = New System.Drawing.Size(122, 19)
        Me.MyLabel1.TabIndex = 0
        Me.MyLabel1.Text = "&Installation Charge Code"
        Me.MyLabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MyLabel2
        '
        Me.MyLabel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLabel2.AutoSize = True
        Me.MyLabel2.Location = New System.Drawing.Point(153, 70)
        Me.MyLabel2.Name = "MyLabel2"
        Me.MyLabel2.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel2.Size = New System.Drawing.Size(28, 19)
        Me.MyLabel2.TabIndex = 2
        Me.MyLabel2.Text = "&ETA"
        Me.MyLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'dtpETA
        '
        Me.dtpETA.CueString = "ETA"
        Me.dtpETA.DefaultTS = System.TimeSpan.Parse("00:00:00")
        Me.dtpETA.Location = New System.Drawing.Point(187, 73)
        Me.dtpETA.Name = "dtpETA"
        Me.dtpETA.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.dtpETA.Size = New System.Drawing.Size(95, 20)
        Me.dtpETA.TabIndex = 1
        Me.dtpETA.TextType.RegExOnLine = "^((?<Day>3[0-1]|[1-2][0-9]|0[1-9]|[0-9])|((?<Day>3[0-1]|[1-2][0-9]|0[1-9]|[1-9])(" &
    "?<Sep>[-\\])))((?<Month>1[012]|0?[1-9]|0)|(?<Month>1[012]|0?[1-9])\k<Sep>(?<Y" &
    "ear>\d{0,4}))?$"
        Me.dtpETA.TextType.Type = "Custom"
        '
        'MyLabel3
        '
        Me.MyLabel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLabel3.AutoSize = True
        Me.MyLabel3.Location = New System.Drawing.Point(144, 96)
        Me.MyLabel3.Name = "MyLabel3"
        Me.MyLabel3.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel3.Size = New System.Drawing.Size(37, 19)
        Me.MyLabel3.TabIndex = 4
        Me.MyLabel3.Text = "&Colour"
        Me.MyLabel3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MyLabel4
        '
        Me.MyLabel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLabel4.AutoSize = True
        Me.MyLabel4.Location = New System.Drawing.Point(154, 122)
        Me.MyLabel4.Name = "MyLabel4"
        Me.MyLabel4.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel4.Size = New System.Drawing.Size(27, 19)
        Me.MyLabel4.TabIndex = 6
        Me.MyLabel4.Text = "&Size"
        Me.MyLabel4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MyLabel5
        '
        Me.MyLabel5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLabel5.AutoSize = True
        Me.MyLabel5.Location = New System.Drawing.Point(151, 148)
        Me.MyLabel5.Name = "MyLabel5"
        Me.MyLabel5.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel5.Size = New System.Drawing.Size(30, 19)
        Me.MyLabel5.TabIndex = 8
        Me.MyLabel5.Text = "S&tyle"
        Me.MyLabel5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtColour
        '
        Me.txtColour.CueString = "Colour"
        Me.txtColour.Location = New System.Drawing.Point(187, 99)
        Me.txtColour.Name = "txtColour"
        Me.txtColour.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtColour.Size = New System.Drawing.Size(254, 20)
        Me.txtColour.TabIndex = 2
        Me.txtColour.TextType.Length = 50
        Me.txtColour.TextType.Negative = True
        Me.txtColour.TextType.RegExOnLine = "^(.){0,50}$"
        Me.txtColour.TextType.Type = "Text"
        '
        'txtSize
        '
        Me.txtSize.CueString = "Size"
        Me.txtSize.Location = New System.Drawing.Point(187, 125)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtSize.Size = New System.Drawing.Size(254, 20)
        Me.txtSize.TabIndex = 3
        Me.txtSize.TextType.Length = 50
        Me.txtSize.TextType.Negative = True
        Me.txtSize.TextType.RegExOnLine = "^(.){0,50}$"
        Me.txtSize.TextType.Type = "Text"
        '
        'txtStyle
        '
        Me.txtStyle.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtStyle.CueString = "Style (AAA###)"
        Me.txtStyle.Location = New System.Drawing.Point(187, 151)
        Me.txtStyle.Name = "txtStyle"
        Me.txtStyle.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtStyle.Size = New System.Drawing.Size(95, 20)
        Me.txtStyle.TabIndex = 4
        Me.txtStyle.TextType.AllowNullable = True
        Me.txtStyle.TextType.Length = 50
        Me.txtStyle.TextType.Negative = True
        Me.txtStyle.TextType.RegExOffLine = "^[A-Z]{3}\d{3}$"
        Me.txtStyle.TextType.RegExOnLine = "^([A-Z]{0,3}|[A-Z]{3}\d{0,3})$"
        Me.txtStyle.TextType.Type = "Custom"
        '
        'txtInstallationChargeCode
        '
        Me.txtInstallationChargeCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInstallationChargeCode.CueString = "Charge Code (AAA###)"
        Me.txtInstallationChargeCode.Location = New System.Drawing.Point(187, 47)
        Me.txtInstallationChargeCode.Name = "txtInstallationChargeCode"
        Me.txtInstallationChargeCode.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtInstallationChargeCode.Size = New System.Drawing.Size(95, 20)
        Me.txtInstallationChargeCode.TabIndex = 0
        Me.txtInstallationChargeCode.TextType.AllowNullable = True
        Me.txtInstallationChargeCode.TextType.Length = 50
        Me.txtInstallationChargeCode.TextType.Negative = True
        Me.txtInstallationChargeCode.TextType.RegExOffLine = "^[A-Z]{3}\d{3}$"
        Me.txtInstallationChargeCode.TextType.RegExOnLine = "^([A-Z]{0,3}|[A-Z]{3}\d{0,3})$"
        Me.txtInstallationChargeCode.TextType.Type = "Custom"
        '
        'pbPlugin
        '
        Me.pbPlugin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.pbPlugin, 2)
        Me.pbPlugin.Location = New System.Drawing.Point(59, 3)
        Me.pbPlugin.Name = "pbPlugin"
        Me.pbPlugin.Size = New System.Drawing.Size(382, 28)
        Me.pbPlugin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbPlugin.TabIndex = 13
        Me.pbPlugin.TabStop = False
        '
        'txtStyleDesc
        '
        Me.txtStyleDesc.CueString = "Style Description"
        Me.txtStyleDesc.Location = New System.Drawing.Point(187, 177)
        Me.txtStyleDesc.Name = "txtStyleDesc"
        Me.txtStyleDesc.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.txtStyleDesc.Size = New System.Drawing.Size(254, 20)
        Me.txtStyleDesc.TabIndex = 5
        Me.txtStyleDesc.TextType.Length = 40
        Me.txtStyleDesc.TextType.Negative = True
        Me.txtStyleDesc.TextType.RegExOnLine = "^(.){0,40}$"
        Me.txtStyleDesc.TextType.Type = "Text"
        '
        'MyLabel6
        '
        Me.MyLabel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyLabel6.AutoSize = True
        Me.MyLabel6.Location = New System.Drawing.Point(95, 174)
        Me.MyLabel6.Name = "MyLabel6"
        Me.MyLabel6.Padding = New System.Windows.Forms.Padding(0, 6, 0, 0)
        Me.MyLabel6.Size = New System.Drawing.Size(86, 19)
        Me.MyLabel6.TabIndex = 15
        Me.MyLabel6.Text = "Style &Description"
        Me.MyLabel6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ucPI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        MyBase.Name = "ucPI"
        Me.Size = New System.Drawing.Size(500, 244)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pbPlugin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnMenu As J2.myButton
    Friend WithEvents MyLabel1 As J2.myLabel
    Friend WithEvents MyLabel2 As J2.myLabel
    Friend WithEvents dtpETA As J2.myDateTimePicker
    Friend WithEvents MyLabel3 As J2.myLabel
    Friend WithEvents MyLabel4 As J2.myLabel
    Friend WithEvents MyLabel5 As J2.myLabel
    Friend WithEvents txtColour As J2.myTextBox
    Friend WithEvents txtSize As J2.myTextBox
    Friend WithEvents txtStyle As J2.myTextBox
    Friend WithEvents txtInstallationChargeCode As J2.myTextBox
    Friend WithEvents pbPlugin As System.Windows.Forms.PictureBox
    Friend WithEvents txtStyleDesc As J2.myTextBox
    Friend WithEvents MyLabel6 As J2.myLabel
End Class
