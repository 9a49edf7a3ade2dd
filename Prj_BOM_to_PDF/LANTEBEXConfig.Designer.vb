Partial Class LANTEBEXConfig
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.comboPDFResolution = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkPDFLineweight = New System.Windows.Forms.CheckBox()
        Me.chkPDFColors = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtBOMHasDWGPropName = New System.Windows.Forms.TextBox()
        Me.txtBOMQtyPropName = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtBOMPath = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbAccess = New System.Windows.Forms.RadioButton()
        Me.rbCSV = New System.Windows.Forms.RadioButton()
        Me.rbMSxls = New System.Windows.Forms.RadioButton()
        Me.rbMSxlsx = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.wmColorBox = New System.Windows.Forms.RichTextBox()
        Me.btnFontColor = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rbWatermarkCenter = New System.Windows.Forms.RadioButton()
        Me.cbWindowsFont = New System.Windows.Forms.ComboBox()
        Me.rbWatermarkBottomRight = New System.Windows.Forms.RadioButton()
        Me.rbWatermarkTopRight = New System.Windows.Forms.RadioButton()
        Me.rbWatermarkBottomLeft = New System.Windows.Forms.RadioButton()
        Me.rbWatermarkTopLeft = New System.Windows.Forms.RadioButton()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.tbCustomInchSizeHeight = New System.Windows.Forms.TextBox()
        Me.tbCustomInchSizeWidth = New System.Windows.Forms.TextBox()
        Me.tbCustomINSizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbCustomINSizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbCustomINSizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbFSizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbFSizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbFSizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbESizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbESizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbESizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbDSizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbDSizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbDSizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbCSizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbCSizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbCSizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbBSizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbBSizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbBSizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbASizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbASizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbASizeXOffset = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tbCustomSizeMMHeight = New System.Windows.Forms.TextBox()
        Me.tbCustomSizeMMWidth = New System.Windows.Forms.TextBox()
        Me.tbCustomMMSizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbCustomMMSizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbCustomMMSizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbA0SizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbA0SizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbA0SizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbA1SizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbA1SizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbA1SizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbA2SizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbA2SizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbA2SizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbA3SizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbA3SizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbA3SizeXOffset = New System.Windows.Forms.TextBox()
        Me.tbA4SizeWMSize = New System.Windows.Forms.TextBox()
        Me.tbA4SizeYOffset = New System.Windows.Forms.TextBox()
        Me.tbA4SizeXOffset = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cbx_struturing_folders = New System.Windows.Forms.CheckBox()
        Me.gbx_property = New System.Windows.Forms.GroupBox()
        Me.txt_custom_property = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboiProperties = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.gbx_values = New System.Windows.Forms.GroupBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnAddAllowName = New System.Windows.Forms.Button()
        Me.txtAllowName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstvAllowNames = New System.Windows.Forms.ListView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btn_export_settings = New System.Windows.Forms.Button()
        Me.btn_import_settings = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.gbx_property.SuspendLayout()
        Me.gbx_values.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 29)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "BOM Import Template File"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.comboPDFResolution)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.chkPDFLineweight)
        Me.GroupBox1.Controls.Add(Me.chkPDFColors)
        Me.GroupBox1.Location = New System.Drawing.Point(73, 5)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(664, 100)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "PDF Output Settings"
        '
        'comboPDFResolution
        '
        Me.comboPDFResolution.FormattingEnabled = True
        Me.comboPDFResolution.Location = New System.Drawing.Point(267, 50)
        Me.comboPDFResolution.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.comboPDFResolution.Name = "comboPDFResolution"
        Me.comboPDFResolution.Size = New System.Drawing.Size(160, 28)
        Me.comboPDFResolution.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(263, 25)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Vector Resolution:"
        '
        'chkPDFLineweight
        '
        Me.chkPDFLineweight.AutoSize = True
        Me.chkPDFLineweight.Location = New System.Drawing.Point(8, 65)
        Me.chkPDFLineweight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkPDFLineweight.Name = "chkPDFLineweight"
        Me.chkPDFLineweight.Size = New System.Drawing.Size(216, 24)
        Me.chkPDFLineweight.TabIndex = 1
        Me.chkPDFLineweight.Text = "Remove Object line weights"
        Me.chkPDFLineweight.UseVisualStyleBackColor = True
        '
        'chkPDFColors
        '
        Me.chkPDFColors.AutoSize = True
        Me.chkPDFColors.Location = New System.Drawing.Point(8, 29)
        Me.chkPDFColors.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chkPDFColors.Name = "chkPDFColors"
        Me.chkPDFColors.Size = New System.Drawing.Size(150, 24)
        Me.chkPDFColors.TabIndex = 0
        Me.chkPDFColors.Text = "All colors as black"
        Me.chkPDFColors.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtBOMHasDWGPropName)
        Me.GroupBox2.Controls.Add(Me.txtBOMQtyPropName)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(404, 80)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox2.Size = New System.Drawing.Size(292, 248)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "BOM Custom iProperties"
        '
        'txtBOMHasDWGPropName
        '
        Me.txtBOMHasDWGPropName.Location = New System.Drawing.Point(12, 138)
        Me.txtBOMHasDWGPropName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtBOMHasDWGPropName.Name = "txtBOMHasDWGPropName"
        Me.txtBOMHasDWGPropName.Size = New System.Drawing.Size(244, 27)
        Me.txtBOMHasDWGPropName.TabIndex = 3
        '
        'txtBOMQtyPropName
        '
        Me.txtBOMQtyPropName.Location = New System.Drawing.Point(11, 65)
        Me.txtBOMQtyPropName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtBOMQtyPropName.Name = "txtBOMQtyPropName"
        Me.txtBOMQtyPropName.Size = New System.Drawing.Size(244, 27)
        Me.txtBOMQtyPropName.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 116)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(256, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Has Drawing Custom iProperty Name"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 40)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(268, 20)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "BOM Total Qty Custom iProperty Name"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(247, 556)
        Me.btnHelp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(100, 35)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(463, 556)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 35)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(355, 556)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 35)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtBOMPath
        '
        Me.txtBOMPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBOMPath.Location = New System.Drawing.Point(210, 27)
        Me.txtBOMPath.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtBOMPath.Name = "txtBOMPath"
        Me.txtBOMPath.Size = New System.Drawing.Size(440, 27)
        Me.txtBOMPath.TabIndex = 6
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(659, 22)
        Me.btnBrowse.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(100, 35)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbAccess)
        Me.GroupBox3.Controls.Add(Me.rbCSV)
        Me.GroupBox3.Controls.Add(Me.rbMSxls)
        Me.GroupBox3.Controls.Add(Me.rbMSxlsx)
        Me.GroupBox3.Location = New System.Drawing.Point(78, 80)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox3.Size = New System.Drawing.Size(292, 248)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "BOM Export Format"
        '
        'rbAccess
        '
        Me.rbAccess.AutoSize = True
        Me.rbAccess.Location = New System.Drawing.Point(13, 139)
        Me.rbAccess.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbAccess.Name = "rbAccess"
        Me.rbAccess.Size = New System.Drawing.Size(162, 24)
        Me.rbAccess.TabIndex = 3
        Me.rbAccess.TabStop = True
        Me.rbAccess.Text = "MS Access (*.accdb)"
        Me.rbAccess.UseVisualStyleBackColor = True
        '
        'rbCSV
        '
        Me.rbCSV.AutoSize = True
        Me.rbCSV.Location = New System.Drawing.Point(13, 101)
        Me.rbCSV.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbCSV.Name = "rbCSV"
        Me.rbCSV.Size = New System.Drawing.Size(233, 24)
        Me.rbCSV.TabIndex = 2
        Me.rbCSV.Text = "CSV (Comma delimited) (*.csv)"
        Me.rbCSV.UseVisualStyleBackColor = True
        '
        'rbMSxls
        '
        Me.rbMSxls.AutoSize = True
        Me.rbMSxls.Location = New System.Drawing.Point(13, 66)
        Me.rbMSxls.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbMSxls.Name = "rbMSxls"
        Me.rbMSxls.Size = New System.Drawing.Size(129, 24)
        Me.rbMSxls.TabIndex = 1
        Me.rbMSxls.Text = "MS Excel (*.xls)"
        Me.rbMSxls.UseVisualStyleBackColor = True
        '
        'rbMSxlsx
        '
        Me.rbMSxlsx.AutoSize = True
        Me.rbMSxlsx.Checked = True
        Me.rbMSxlsx.Location = New System.Drawing.Point(13, 31)
        Me.rbMSxlsx.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbMSxlsx.Name = "rbMSxlsx"
        Me.rbMSxlsx.Size = New System.Drawing.Size(136, 24)
        Me.rbMSxlsx.TabIndex = 0
        Me.rbMSxlsx.TabStop = True
        Me.rbMSxlsx.Text = "MS Excel (*.xlsx)"
        Me.rbMSxlsx.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.wmColorBox)
        Me.GroupBox4.Controls.Add(Me.btnFontColor)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.rbWatermarkCenter)
        Me.GroupBox4.Controls.Add(Me.cbWindowsFont)
        Me.GroupBox4.Controls.Add(Me.rbWatermarkBottomRight)
        Me.GroupBox4.Controls.Add(Me.rbWatermarkTopRight)
        Me.GroupBox4.Controls.Add(Me.rbWatermarkBottomLeft)
        Me.GroupBox4.Controls.Add(Me.rbWatermarkTopLeft)
        Me.GroupBox4.Location = New System.Drawing.Point(225, 83)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox4.Size = New System.Drawing.Size(292, 285)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Watermark Settings"
        '
        'wmColorBox
        '
        Me.wmColorBox.BackColor = System.Drawing.Color.Red
        Me.wmColorBox.Location = New System.Drawing.Point(156, 228)
        Me.wmColorBox.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.wmColorBox.Multiline = False
        Me.wmColorBox.Name = "wmColorBox"
        Me.wmColorBox.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.wmColorBox.Size = New System.Drawing.Size(36, 33)
        Me.wmColorBox.TabIndex = 14
        Me.wmColorBox.Text = ""
        Me.wmColorBox.WordWrap = False
        '
        'btnFontColor
        '
        Me.btnFontColor.Location = New System.Drawing.Point(27, 228)
        Me.btnFontColor.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnFontColor.Name = "btnFontColor"
        Me.btnFontColor.Size = New System.Drawing.Size(121, 35)
        Me.btnFontColor.TabIndex = 13
        Me.btnFontColor.Text = "Font Color..."
        Me.btnFontColor.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 145)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(114, 20)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Watermark Font"
        '
        'rbWatermarkCenter
        '
        Me.rbWatermarkCenter.AutoSize = True
        Me.rbWatermarkCenter.Location = New System.Drawing.Point(108, 64)
        Me.rbWatermarkCenter.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbWatermarkCenter.Name = "rbWatermarkCenter"
        Me.rbWatermarkCenter.Size = New System.Drawing.Size(73, 24)
        Me.rbWatermarkCenter.TabIndex = 5
        Me.rbWatermarkCenter.TabStop = True
        Me.rbWatermarkCenter.Text = "Center"
        Me.rbWatermarkCenter.UseVisualStyleBackColor = True
        '
        'cbWindowsFont
        '
        Me.cbWindowsFont.FormattingEnabled = True
        Me.cbWindowsFont.Location = New System.Drawing.Point(27, 175)
        Me.cbWindowsFont.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbWindowsFont.Name = "cbWindowsFont"
        Me.cbWindowsFont.Size = New System.Drawing.Size(219, 28)
        Me.cbWindowsFont.TabIndex = 4
        '
        'rbWatermarkBottomRight
        '
        Me.rbWatermarkBottomRight.AutoSize = True
        Me.rbWatermarkBottomRight.Location = New System.Drawing.Point(165, 95)
        Me.rbWatermarkBottomRight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbWatermarkBottomRight.Name = "rbWatermarkBottomRight"
        Me.rbWatermarkBottomRight.Size = New System.Drawing.Size(119, 24)
        Me.rbWatermarkBottomRight.TabIndex = 3
        Me.rbWatermarkBottomRight.TabStop = True
        Me.rbWatermarkBottomRight.Text = "Bottom Right"
        Me.rbWatermarkBottomRight.UseVisualStyleBackColor = True
        '
        'rbWatermarkTopRight
        '
        Me.rbWatermarkTopRight.AutoSize = True
        Me.rbWatermarkTopRight.Location = New System.Drawing.Point(164, 31)
        Me.rbWatermarkTopRight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbWatermarkTopRight.Name = "rbWatermarkTopRight"
        Me.rbWatermarkTopRight.Size = New System.Drawing.Size(94, 24)
        Me.rbWatermarkTopRight.TabIndex = 2
        Me.rbWatermarkTopRight.TabStop = True
        Me.rbWatermarkTopRight.Text = "Top Right"
        Me.rbWatermarkTopRight.UseVisualStyleBackColor = True
        '
        'rbWatermarkBottomLeft
        '
        Me.rbWatermarkBottomLeft.AutoSize = True
        Me.rbWatermarkBottomLeft.Location = New System.Drawing.Point(35, 99)
        Me.rbWatermarkBottomLeft.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbWatermarkBottomLeft.Name = "rbWatermarkBottomLeft"
        Me.rbWatermarkBottomLeft.Size = New System.Drawing.Size(109, 24)
        Me.rbWatermarkBottomLeft.TabIndex = 1
        Me.rbWatermarkBottomLeft.TabStop = True
        Me.rbWatermarkBottomLeft.Text = "Bottom Left"
        Me.rbWatermarkBottomLeft.UseVisualStyleBackColor = True
        '
        'rbWatermarkTopLeft
        '
        Me.rbWatermarkTopLeft.AutoSize = True
        Me.rbWatermarkTopLeft.Location = New System.Drawing.Point(35, 29)
        Me.rbWatermarkTopLeft.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rbWatermarkTopLeft.Name = "rbWatermarkTopLeft"
        Me.rbWatermarkTopLeft.Size = New System.Drawing.Size(84, 24)
        Me.rbWatermarkTopLeft.TabIndex = 0
        Me.rbWatermarkTopLeft.TabStop = True
        Me.rbWatermarkTopLeft.Text = "Top Left"
        Me.rbWatermarkTopLeft.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.Label27)
        Me.GroupBox5.Controls.Add(Me.tbCustomInchSizeHeight)
        Me.GroupBox5.Controls.Add(Me.tbCustomInchSizeWidth)
        Me.GroupBox5.Controls.Add(Me.tbCustomINSizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbCustomINSizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbCustomINSizeXOffset)
        Me.GroupBox5.Controls.Add(Me.tbFSizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbFSizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbFSizeXOffset)
        Me.GroupBox5.Controls.Add(Me.tbESizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbESizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbESizeXOffset)
        Me.GroupBox5.Controls.Add(Me.tbDSizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbDSizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbDSizeXOffset)
        Me.GroupBox5.Controls.Add(Me.tbCSizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbCSizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbCSizeXOffset)
        Me.GroupBox5.Controls.Add(Me.tbBSizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbBSizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbBSizeXOffset)
        Me.GroupBox5.Controls.Add(Me.tbASizeWMSize)
        Me.GroupBox5.Controls.Add(Me.tbASizeYOffset)
        Me.GroupBox5.Controls.Add(Me.tbASizeXOffset)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.Label15)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Location = New System.Drawing.Point(188, 8)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox5.Size = New System.Drawing.Size(378, 410)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(203, 343)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(116, 20)
        Me.Label33.TabIndex = 34
        Me.Label33.Text = "Page Height (in)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(77, 343)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(111, 20)
        Me.Label27.TabIndex = 33
        Me.Label27.Text = "Page Width (in)"
        '
        'tbCustomInchSizeHeight
        '
        Me.tbCustomInchSizeHeight.Location = New System.Drawing.Point(203, 368)
        Me.tbCustomInchSizeHeight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomInchSizeHeight.Name = "tbCustomInchSizeHeight"
        Me.tbCustomInchSizeHeight.Size = New System.Drawing.Size(132, 27)
        Me.tbCustomInchSizeHeight.TabIndex = 32
        '
        'tbCustomInchSizeWidth
        '
        Me.tbCustomInchSizeWidth.Location = New System.Drawing.Point(77, 368)
        Me.tbCustomInchSizeWidth.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomInchSizeWidth.Name = "tbCustomInchSizeWidth"
        Me.tbCustomInchSizeWidth.Size = New System.Drawing.Size(105, 27)
        Me.tbCustomInchSizeWidth.TabIndex = 31
        '
        'tbCustomINSizeWMSize
        '
        Me.tbCustomINSizeWMSize.Location = New System.Drawing.Point(257, 298)
        Me.tbCustomINSizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomINSizeWMSize.Name = "tbCustomINSizeWMSize"
        Me.tbCustomINSizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbCustomINSizeWMSize.TabIndex = 30
        '
        'tbCustomINSizeYOffset
        '
        Me.tbCustomINSizeYOffset.Location = New System.Drawing.Point(169, 299)
        Me.tbCustomINSizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomINSizeYOffset.Name = "tbCustomINSizeYOffset"
        Me.tbCustomINSizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbCustomINSizeYOffset.TabIndex = 29
        '
        'tbCustomINSizeXOffset
        '
        Me.tbCustomINSizeXOffset.Location = New System.Drawing.Point(77, 300)
        Me.tbCustomINSizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomINSizeXOffset.Name = "tbCustomINSizeXOffset"
        Me.tbCustomINSizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbCustomINSizeXOffset.TabIndex = 28
        '
        'tbFSizeWMSize
        '
        Me.tbFSizeWMSize.Location = New System.Drawing.Point(257, 261)
        Me.tbFSizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbFSizeWMSize.Name = "tbFSizeWMSize"
        Me.tbFSizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbFSizeWMSize.TabIndex = 27
        '
        'tbFSizeYOffset
        '
        Me.tbFSizeYOffset.Location = New System.Drawing.Point(169, 262)
        Me.tbFSizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbFSizeYOffset.Name = "tbFSizeYOffset"
        Me.tbFSizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbFSizeYOffset.TabIndex = 26
        '
        'tbFSizeXOffset
        '
        Me.tbFSizeXOffset.Location = New System.Drawing.Point(77, 263)
        Me.tbFSizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbFSizeXOffset.Name = "tbFSizeXOffset"
        Me.tbFSizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbFSizeXOffset.TabIndex = 25
        '
        'tbESizeWMSize
        '
        Me.tbESizeWMSize.Location = New System.Drawing.Point(256, 224)
        Me.tbESizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbESizeWMSize.Name = "tbESizeWMSize"
        Me.tbESizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbESizeWMSize.TabIndex = 24
        '
        'tbESizeYOffset
        '
        Me.tbESizeYOffset.Location = New System.Drawing.Point(168, 225)
        Me.tbESizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbESizeYOffset.Name = "tbESizeYOffset"
        Me.tbESizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbESizeYOffset.TabIndex = 23
        '
        'tbESizeXOffset
        '
        Me.tbESizeXOffset.Location = New System.Drawing.Point(76, 228)
        Me.tbESizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbESizeXOffset.Name = "tbESizeXOffset"
        Me.tbESizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbESizeXOffset.TabIndex = 22
        '
        'tbDSizeWMSize
        '
        Me.tbDSizeWMSize.Location = New System.Drawing.Point(256, 187)
        Me.tbDSizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbDSizeWMSize.Name = "tbDSizeWMSize"
        Me.tbDSizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbDSizeWMSize.TabIndex = 21
        '
        'tbDSizeYOffset
        '
        Me.tbDSizeYOffset.Location = New System.Drawing.Point(168, 189)
        Me.tbDSizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbDSizeYOffset.Name = "tbDSizeYOffset"
        Me.tbDSizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbDSizeYOffset.TabIndex = 20
        '
        'tbDSizeXOffset
        '
        Me.tbDSizeXOffset.Location = New System.Drawing.Point(76, 190)
        Me.tbDSizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbDSizeXOffset.Name = "tbDSizeXOffset"
        Me.tbDSizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbDSizeXOffset.TabIndex = 19
        '
        'tbCSizeWMSize
        '
        Me.tbCSizeWMSize.Location = New System.Drawing.Point(257, 150)
        Me.tbCSizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCSizeWMSize.Name = "tbCSizeWMSize"
        Me.tbCSizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbCSizeWMSize.TabIndex = 18
        '
        'tbCSizeYOffset
        '
        Me.tbCSizeYOffset.Location = New System.Drawing.Point(169, 151)
        Me.tbCSizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCSizeYOffset.Name = "tbCSizeYOffset"
        Me.tbCSizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbCSizeYOffset.TabIndex = 17
        '
        'tbCSizeXOffset
        '
        Me.tbCSizeXOffset.Location = New System.Drawing.Point(77, 153)
        Me.tbCSizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCSizeXOffset.Name = "tbCSizeXOffset"
        Me.tbCSizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbCSizeXOffset.TabIndex = 16
        '
        'tbBSizeWMSize
        '
        Me.tbBSizeWMSize.Location = New System.Drawing.Point(256, 113)
        Me.tbBSizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbBSizeWMSize.Name = "tbBSizeWMSize"
        Me.tbBSizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbBSizeWMSize.TabIndex = 15
        '
        'tbBSizeYOffset
        '
        Me.tbBSizeYOffset.Location = New System.Drawing.Point(168, 114)
        Me.tbBSizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbBSizeYOffset.Name = "tbBSizeYOffset"
        Me.tbBSizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbBSizeYOffset.TabIndex = 14
        '
        'tbBSizeXOffset
        '
        Me.tbBSizeXOffset.Location = New System.Drawing.Point(76, 115)
        Me.tbBSizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbBSizeXOffset.Name = "tbBSizeXOffset"
        Me.tbBSizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbBSizeXOffset.TabIndex = 13
        '
        'tbASizeWMSize
        '
        Me.tbASizeWMSize.Location = New System.Drawing.Point(256, 76)
        Me.tbASizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbASizeWMSize.Name = "tbASizeWMSize"
        Me.tbASizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbASizeWMSize.TabIndex = 12
        '
        'tbASizeYOffset
        '
        Me.tbASizeYOffset.Location = New System.Drawing.Point(167, 79)
        Me.tbASizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbASizeYOffset.Name = "tbASizeYOffset"
        Me.tbASizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbASizeYOffset.TabIndex = 11
        '
        'tbASizeXOffset
        '
        Me.tbASizeXOffset.Location = New System.Drawing.Point(77, 80)
        Me.tbASizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbASizeXOffset.Name = "tbASizeXOffset"
        Me.tbASizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbASizeXOffset.TabIndex = 10
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(241, 31)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(112, 40)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Watermark Size" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pixels)"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(180, 34)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 40)
        Me.Label17.TabIndex = 8
        Me.Label17.Text = "Y Offset" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pixels)"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(88, 34)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 40)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "X Offset" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pixels)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 306)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 20)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Custom:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 270)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(50, 20)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "F Size:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 232)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(51, 20)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "E Size:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(16, 197)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 20)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "D Size:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 159)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 20)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "C Size:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(16, 122)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 20)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "B Size:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(17, 86)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 20)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "A Size:"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label21)
        Me.GroupBox6.Controls.Add(Me.Label22)
        Me.GroupBox6.Controls.Add(Me.tbCustomSizeMMHeight)
        Me.GroupBox6.Controls.Add(Me.tbCustomSizeMMWidth)
        Me.GroupBox6.Controls.Add(Me.tbCustomMMSizeWMSize)
        Me.GroupBox6.Controls.Add(Me.tbCustomMMSizeYOffset)
        Me.GroupBox6.Controls.Add(Me.tbCustomMMSizeXOffset)
        Me.GroupBox6.Controls.Add(Me.tbA0SizeWMSize)
        Me.GroupBox6.Controls.Add(Me.tbA0SizeYOffset)
        Me.GroupBox6.Controls.Add(Me.tbA0SizeXOffset)
        Me.GroupBox6.Controls.Add(Me.tbA1SizeWMSize)
        Me.GroupBox6.Controls.Add(Me.tbA1SizeYOffset)
        Me.GroupBox6.Controls.Add(Me.tbA1SizeXOffset)
        Me.GroupBox6.Controls.Add(Me.tbA2SizeWMSize)
        Me.GroupBox6.Controls.Add(Me.tbA2SizeYOffset)
        Me.GroupBox6.Controls.Add(Me.tbA2SizeXOffset)
        Me.GroupBox6.Controls.Add(Me.tbA3SizeWMSize)
        Me.GroupBox6.Controls.Add(Me.tbA3SizeYOffset)
        Me.GroupBox6.Controls.Add(Me.tbA3SizeXOffset)
        Me.GroupBox6.Controls.Add(Me.tbA4SizeWMSize)
        Me.GroupBox6.Controls.Add(Me.tbA4SizeYOffset)
        Me.GroupBox6.Controls.Add(Me.tbA4SizeXOffset)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.Label30)
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Location = New System.Drawing.Point(197, 12)
        Me.GroupBox6.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox6.Size = New System.Drawing.Size(372, 375)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(209, 304)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(130, 20)
        Me.Label21.TabIndex = 34
        Me.Label21.Text = "Page Height (mm)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(76, 304)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(125, 20)
        Me.Label22.TabIndex = 33
        Me.Label22.Text = "Page Width (mm)"
        '
        'tbCustomSizeMMHeight
        '
        Me.tbCustomSizeMMHeight.Location = New System.Drawing.Point(219, 334)
        Me.tbCustomSizeMMHeight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomSizeMMHeight.Name = "tbCustomSizeMMHeight"
        Me.tbCustomSizeMMHeight.Size = New System.Drawing.Size(117, 27)
        Me.tbCustomSizeMMHeight.TabIndex = 32
        '
        'tbCustomSizeMMWidth
        '
        Me.tbCustomSizeMMWidth.Location = New System.Drawing.Point(76, 334)
        Me.tbCustomSizeMMWidth.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomSizeMMWidth.Name = "tbCustomSizeMMWidth"
        Me.tbCustomSizeMMWidth.Size = New System.Drawing.Size(105, 27)
        Me.tbCustomSizeMMWidth.TabIndex = 31
        '
        'tbCustomMMSizeWMSize
        '
        Me.tbCustomMMSizeWMSize.Location = New System.Drawing.Point(257, 261)
        Me.tbCustomMMSizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomMMSizeWMSize.Name = "tbCustomMMSizeWMSize"
        Me.tbCustomMMSizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbCustomMMSizeWMSize.TabIndex = 30
        '
        'tbCustomMMSizeYOffset
        '
        Me.tbCustomMMSizeYOffset.Location = New System.Drawing.Point(169, 261)
        Me.tbCustomMMSizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomMMSizeYOffset.Name = "tbCustomMMSizeYOffset"
        Me.tbCustomMMSizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbCustomMMSizeYOffset.TabIndex = 29
        '
        'tbCustomMMSizeXOffset
        '
        Me.tbCustomMMSizeXOffset.Location = New System.Drawing.Point(77, 261)
        Me.tbCustomMMSizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbCustomMMSizeXOffset.Name = "tbCustomMMSizeXOffset"
        Me.tbCustomMMSizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbCustomMMSizeXOffset.TabIndex = 28
        '
        'tbA0SizeWMSize
        '
        Me.tbA0SizeWMSize.Location = New System.Drawing.Point(256, 224)
        Me.tbA0SizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA0SizeWMSize.Name = "tbA0SizeWMSize"
        Me.tbA0SizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbA0SizeWMSize.TabIndex = 24
        '
        'tbA0SizeYOffset
        '
        Me.tbA0SizeYOffset.Location = New System.Drawing.Point(168, 225)
        Me.tbA0SizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA0SizeYOffset.Name = "tbA0SizeYOffset"
        Me.tbA0SizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA0SizeYOffset.TabIndex = 23
        '
        'tbA0SizeXOffset
        '
        Me.tbA0SizeXOffset.Location = New System.Drawing.Point(76, 228)
        Me.tbA0SizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA0SizeXOffset.Name = "tbA0SizeXOffset"
        Me.tbA0SizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA0SizeXOffset.TabIndex = 22
        '
        'tbA1SizeWMSize
        '
        Me.tbA1SizeWMSize.Location = New System.Drawing.Point(257, 187)
        Me.tbA1SizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA1SizeWMSize.Name = "tbA1SizeWMSize"
        Me.tbA1SizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbA1SizeWMSize.TabIndex = 21
        '
        'tbA1SizeYOffset
        '
        Me.tbA1SizeYOffset.Location = New System.Drawing.Point(169, 189)
        Me.tbA1SizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA1SizeYOffset.Name = "tbA1SizeYOffset"
        Me.tbA1SizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA1SizeYOffset.TabIndex = 20
        '
        'tbA1SizeXOffset
        '
        Me.tbA1SizeXOffset.Location = New System.Drawing.Point(77, 190)
        Me.tbA1SizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA1SizeXOffset.Name = "tbA1SizeXOffset"
        Me.tbA1SizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA1SizeXOffset.TabIndex = 19
        '
        'tbA2SizeWMSize
        '
        Me.tbA2SizeWMSize.Location = New System.Drawing.Point(256, 150)
        Me.tbA2SizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA2SizeWMSize.Name = "tbA2SizeWMSize"
        Me.tbA2SizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbA2SizeWMSize.TabIndex = 18
        '
        'tbA2SizeYOffset
        '
        Me.tbA2SizeYOffset.Location = New System.Drawing.Point(168, 151)
        Me.tbA2SizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA2SizeYOffset.Name = "tbA2SizeYOffset"
        Me.tbA2SizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA2SizeYOffset.TabIndex = 17
        '
        'tbA2SizeXOffset
        '
        Me.tbA2SizeXOffset.Location = New System.Drawing.Point(76, 153)
        Me.tbA2SizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA2SizeXOffset.Name = "tbA2SizeXOffset"
        Me.tbA2SizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA2SizeXOffset.TabIndex = 16
        '
        'tbA3SizeWMSize
        '
        Me.tbA3SizeWMSize.Location = New System.Drawing.Point(256, 113)
        Me.tbA3SizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA3SizeWMSize.Name = "tbA3SizeWMSize"
        Me.tbA3SizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbA3SizeWMSize.TabIndex = 15
        '
        'tbA3SizeYOffset
        '
        Me.tbA3SizeYOffset.Location = New System.Drawing.Point(168, 114)
        Me.tbA3SizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA3SizeYOffset.Name = "tbA3SizeYOffset"
        Me.tbA3SizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA3SizeYOffset.TabIndex = 14
        '
        'tbA3SizeXOffset
        '
        Me.tbA3SizeXOffset.Location = New System.Drawing.Point(76, 115)
        Me.tbA3SizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA3SizeXOffset.Name = "tbA3SizeXOffset"
        Me.tbA3SizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA3SizeXOffset.TabIndex = 13
        '
        'tbA4SizeWMSize
        '
        Me.tbA4SizeWMSize.Location = New System.Drawing.Point(256, 80)
        Me.tbA4SizeWMSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA4SizeWMSize.Name = "tbA4SizeWMSize"
        Me.tbA4SizeWMSize.Size = New System.Drawing.Size(79, 27)
        Me.tbA4SizeWMSize.TabIndex = 12
        '
        'tbA4SizeYOffset
        '
        Me.tbA4SizeYOffset.Location = New System.Drawing.Point(167, 79)
        Me.tbA4SizeYOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA4SizeYOffset.Name = "tbA4SizeYOffset"
        Me.tbA4SizeYOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA4SizeYOffset.TabIndex = 11
        '
        'tbA4SizeXOffset
        '
        Me.tbA4SizeXOffset.Location = New System.Drawing.Point(77, 80)
        Me.tbA4SizeXOffset.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tbA4SizeXOffset.Name = "tbA4SizeXOffset"
        Me.tbA4SizeXOffset.Size = New System.Drawing.Size(79, 27)
        Me.tbA4SizeXOffset.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(241, 31)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(112, 40)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Watermark Size" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pixels)"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(180, 34)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(61, 40)
        Me.Label24.TabIndex = 8
        Me.Label24.Text = "Y Offset" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pixels)"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(88, 34)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(62, 40)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "X Offset" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Pixels)"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 268)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(62, 20)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "Custom:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(16, 232)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(61, 20)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "A0 Size:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(17, 197)
        Me.Label29.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(61, 20)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "A1 Size:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(16, 159)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(61, 20)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "A2 Size:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(16, 122)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(61, 20)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "A3 Size:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(17, 86)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(61, 20)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "A4 Size:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(15, 48)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(788, 500)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Controls.Add(Me.GroupBox2)
        Me.TabPage4.Controls.Add(Me.btnBrowse)
        Me.TabPage4.Controls.Add(Me.Label1)
        Me.TabPage4.Controls.Add(Me.txtBOMPath)
        Me.TabPage4.Location = New System.Drawing.Point(4, 29)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(780, 467)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "BOM Settings"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.cbx_struturing_folders)
        Me.TabPage5.Controls.Add(Me.gbx_property)
        Me.TabPage5.Controls.Add(Me.gbx_values)
        Me.TabPage5.Controls.Add(Me.GroupBox1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 29)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(780, 467)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "PDF Output Settings"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'cbx_struturing_folders
        '
        Me.cbx_struturing_folders.AutoSize = True
        Me.cbx_struturing_folders.Location = New System.Drawing.Point(73, 124)
        Me.cbx_struturing_folders.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbx_struturing_folders.Name = "cbx_struturing_folders"
        Me.cbx_struturing_folders.Size = New System.Drawing.Size(295, 24)
        Me.cbx_struturing_folders.TabIndex = 4
        Me.cbx_struturing_folders.Text = "Structuring folders with iProperty value?"
        Me.cbx_struturing_folders.UseVisualStyleBackColor = True
        '
        'gbx_property
        '
        Me.gbx_property.Controls.Add(Me.txt_custom_property)
        Me.gbx_property.Controls.Add(Me.Label8)
        Me.gbx_property.Controls.Add(Me.cboiProperties)
        Me.gbx_property.Controls.Add(Me.Label5)
        Me.gbx_property.Location = New System.Drawing.Point(73, 156)
        Me.gbx_property.Name = "gbx_property"
        Me.gbx_property.Size = New System.Drawing.Size(664, 115)
        Me.gbx_property.TabIndex = 3
        Me.gbx_property.TabStop = False
        Me.gbx_property.Text = "Property to group pdf files"
        '
        'txt_custom_property
        '
        Me.txt_custom_property.Location = New System.Drawing.Point(177, 29)
        Me.txt_custom_property.Name = "txt_custom_property"
        Me.txt_custom_property.Size = New System.Drawing.Size(214, 27)
        Me.txt_custom_property.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 32)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(163, 20)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Custom Property name:"
        '
        'cboiProperties
        '
        Me.cboiProperties.FormattingEnabled = True
        Me.cboiProperties.Location = New System.Drawing.Point(177, 65)
        Me.cboiProperties.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cboiProperties.Name = "cboiProperties"
        Me.cboiProperties.Size = New System.Drawing.Size(214, 28)
        Me.cboiProperties.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 68)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(109, 20)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Property name:"
        '
        'gbx_values
        '
        Me.gbx_values.Controls.Add(Me.btnDelete)
        Me.gbx_values.Controls.Add(Me.btnAddAllowName)
        Me.gbx_values.Controls.Add(Me.txtAllowName)
        Me.gbx_values.Controls.Add(Me.Label6)
        Me.gbx_values.Controls.Add(Me.lstvAllowNames)
        Me.gbx_values.Location = New System.Drawing.Point(73, 277)
        Me.gbx_values.Name = "gbx_values"
        Me.gbx_values.Size = New System.Drawing.Size(664, 178)
        Me.gbx_values.TabIndex = 2
        Me.gbx_values.TabStop = False
        Me.gbx_values.Text = "Allowed values in property as subfolder name"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(448, 94)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(106, 29)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete item"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnAddAllowName
        '
        Me.btnAddAllowName.Location = New System.Drawing.Point(448, 33)
        Me.btnAddAllowName.Name = "btnAddAllowName"
        Me.btnAddAllowName.Size = New System.Drawing.Size(106, 29)
        Me.btnAddAllowName.TabIndex = 3
        Me.btnAddAllowName.Text = "Add item"
        Me.btnAddAllowName.UseVisualStyleBackColor = True
        '
        'txtAllowName
        '
        Me.txtAllowName.Location = New System.Drawing.Point(66, 35)
        Me.txtAllowName.Name = "txtAllowName"
        Me.txtAllowName.Size = New System.Drawing.Size(376, 27)
        Me.txtAllowName.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 38)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 20)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Value"
        '
        'lstvAllowNames
        '
        Me.lstvAllowNames.Location = New System.Drawing.Point(66, 68)
        Me.lstvAllowNames.Name = "lstvAllowNames"
        Me.lstvAllowNames.Size = New System.Drawing.Size(376, 99)
        Me.lstvAllowNames.TabIndex = 0
        Me.lstvAllowNames.UseCompatibleStateImageBehavior = False
        Me.lstvAllowNames.View = System.Windows.Forms.View.List
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 29)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(780, 467)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Watermark Settings"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(780, 467)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Watermark Location (Inch)"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(780, 467)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Watermark Location (MM)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btn_export_settings
        '
        Me.btn_export_settings.Location = New System.Drawing.Point(15, 13)
        Me.btn_export_settings.Name = "btn_export_settings"
        Me.btn_export_settings.Size = New System.Drawing.Size(126, 29)
        Me.btn_export_settings.TabIndex = 14
        Me.btn_export_settings.Text = "Export settings"
        Me.btn_export_settings.UseVisualStyleBackColor = True
        '
        'btn_import_settings
        '
        Me.btn_import_settings.Location = New System.Drawing.Point(147, 12)
        Me.btn_import_settings.Name = "btn_import_settings"
        Me.btn_import_settings.Size = New System.Drawing.Size(126, 29)
        Me.btn_import_settings.TabIndex = 15
        Me.btn_import_settings.Text = "Import settings"
        Me.btn_import_settings.UseVisualStyleBackColor = True
        '
        'LANTEBEXConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(814, 596)
        Me.Controls.Add(Me.btn_import_settings)
        Me.Controls.Add(Me.btn_export_settings)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "LANTEBEXConfig"
        Me.Text = "LANTEBEXConfig"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.gbx_property.ResumeLayout(False)
        Me.gbx_property.PerformLayout()
        Me.gbx_values.ResumeLayout(False)
        Me.gbx_values.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents comboPDFResolution As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents chkPDFLineweight As CheckBox
    Friend WithEvents chkPDFColors As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents txtBOMHasDWGPropName As TextBox
    Friend WithEvents txtBOMQtyPropName As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents btnHelp As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtBOMPath As TextBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents btnBrowse As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents rbCSV As RadioButton
    Friend WithEvents rbMSxls As RadioButton
    Friend WithEvents rbMSxlsx As RadioButton
    Friend WithEvents rbAccess As RadioButton
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents rbWatermarkBottomRight As RadioButton
    Friend WithEvents rbWatermarkTopRight As RadioButton
    Friend WithEvents rbWatermarkBottomLeft As RadioButton
    Friend WithEvents rbWatermarkTopLeft As RadioButton
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents cbWindowsFont As ComboBox
    Friend WithEvents rbWatermarkCenter As RadioButton
    Friend WithEvents Label7 As Label
    Friend WithEvents btnFontColor As Button
    Friend WithEvents ColorDialog1 As ColorDialog
    Friend WithEvents wmColorBox As RichTextBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents tbASizeWMSize As TextBox
    Friend WithEvents tbASizeYOffset As TextBox
    Friend WithEvents tbASizeXOffset As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents tbCustomInchSizeHeight As TextBox
    Friend WithEvents tbCustomInchSizeWidth As TextBox
    Friend WithEvents tbCustomINSizeWMSize As TextBox
    Friend WithEvents tbCustomINSizeYOffset As TextBox
    Friend WithEvents tbCustomINSizeXOffset As TextBox
    Friend WithEvents tbFSizeWMSize As TextBox
    Friend WithEvents tbFSizeYOffset As TextBox
    Friend WithEvents tbFSizeXOffset As TextBox
    Friend WithEvents tbESizeWMSize As TextBox
    Friend WithEvents tbESizeYOffset As TextBox
    Friend WithEvents tbESizeXOffset As TextBox
    Friend WithEvents tbDSizeWMSize As TextBox
    Friend WithEvents tbDSizeYOffset As TextBox
    Friend WithEvents tbDSizeXOffset As TextBox
    Friend WithEvents tbCSizeWMSize As TextBox
    Friend WithEvents tbCSizeYOffset As TextBox
    Friend WithEvents tbCSizeXOffset As TextBox
    Friend WithEvents tbBSizeWMSize As TextBox
    Friend WithEvents tbBSizeYOffset As TextBox
    Friend WithEvents tbBSizeXOffset As TextBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents Label21 As Label
End Class
