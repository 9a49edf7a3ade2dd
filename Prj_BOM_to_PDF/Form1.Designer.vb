<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblAssyName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtProjectNumber = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkMergePDF = New System.Windows.Forms.CheckBox()
        Me.ChkCreatePDF = New System.Windows.Forms.CheckBox()
        Me.ChkBOMQty = New System.Windows.Forms.CheckBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.LblProgressBar = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.BOMChildUpdate_CB = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxVectorResolution = New System.Windows.Forms.ComboBox()
        Me.chkObjectLineWeights = New System.Windows.Forms.CheckBox()
        Me.chkAllColorsAsBlack = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 41)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Assembly Name:"
        '
        'LblAssyName
        '
        Me.LblAssyName.AutoSize = True
        Me.LblAssyName.Location = New System.Drawing.Point(139, 41)
        Me.LblAssyName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblAssyName.Name = "LblAssyName"
        Me.LblAssyName.Size = New System.Drawing.Size(53, 20)
        Me.LblAssyName.TabIndex = 1
        Me.LblAssyName.Text = "Label2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 89)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Project Number:"
        '
        'TxtProjectNumber
        '
        Me.TxtProjectNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtProjectNumber.Location = New System.Drawing.Point(141, 87)
        Me.TxtProjectNumber.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TxtProjectNumber.Name = "TxtProjectNumber"
        Me.TxtProjectNumber.Size = New System.Drawing.Size(427, 27)
        Me.TxtProjectNumber.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChkMergePDF)
        Me.GroupBox1.Controls.Add(Me.ChkCreatePDF)
        Me.GroupBox1.Controls.Add(Me.ChkBOMQty)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 131)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(281, 167)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'ChkMergePDF
        '
        Me.ChkMergePDF.AutoSize = True
        Me.ChkMergePDF.Checked = True
        Me.ChkMergePDF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkMergePDF.Enabled = False
        Me.ChkMergePDF.Location = New System.Drawing.Point(9, 104)
        Me.ChkMergePDF.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ChkMergePDF.Name = "ChkMergePDF"
        Me.ChkMergePDF.Size = New System.Drawing.Size(193, 24)
        Me.ChkMergePDF.TabIndex = 2
        Me.ChkMergePDF.Text = "Create Merged PDF Files"
        Me.ChkMergePDF.UseVisualStyleBackColor = True
        '
        'ChkCreatePDF
        '
        Me.ChkCreatePDF.AutoSize = True
        Me.ChkCreatePDF.Checked = True
        Me.ChkCreatePDF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkCreatePDF.Location = New System.Drawing.Point(9, 70)
        Me.ChkCreatePDF.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ChkCreatePDF.Name = "ChkCreatePDF"
        Me.ChkCreatePDF.Size = New System.Drawing.Size(206, 24)
        Me.ChkCreatePDF.TabIndex = 1
        Me.ChkCreatePDF.Text = "Create Individual PDF Files"
        Me.ChkCreatePDF.UseVisualStyleBackColor = True
        '
        'ChkBOMQty
        '
        Me.ChkBOMQty.AutoSize = True
        Me.ChkBOMQty.Checked = True
        Me.ChkBOMQty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBOMQty.Location = New System.Drawing.Point(9, 38)
        Me.ChkBOMQty.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ChkBOMQty.Name = "ChkBOMQty"
        Me.ChkBOMQty.Size = New System.Drawing.Size(177, 24)
        Me.ChkBOMQty.TabIndex = 0
        Me.ChkBOMQty.Text = "Update BOM Quantity"
        Me.ChkBOMQty.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(305, 301)
        Me.BtnOK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(125, 35)
        Me.BtnOK.TabIndex = 6
        Me.BtnOK.Text = "Generate files"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(453, 301)
        Me.BtnCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(115, 35)
        Me.BtnCancel.TabIndex = 7
        Me.BtnCancel.Text = "Close"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'LblProgressBar
        '
        Me.LblProgressBar.AutoSize = True
        Me.LblProgressBar.Location = New System.Drawing.Point(13, 448)
        Me.LblProgressBar.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblProgressBar.Name = "LblProgressBar"
        Me.LblProgressBar.Size = New System.Drawing.Size(77, 20)
        Me.LblProgressBar.TabIndex = 8
        Me.LblProgressBar.Text = "Progress...."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 346)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(583, 21)
        Me.ProgressBar1.TabIndex = 9
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(583, 28)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'InfoToolStripMenuItem
        '
        Me.InfoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Size = New System.Drawing.Size(49, 24)
        Me.InfoToolStripMenuItem.Text = "Info"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(133, 26)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(133, 26)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'btnConfig
        '
        Me.btnConfig.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnConfig.Location = New System.Drawing.Point(486, 41)
        Me.btnConfig.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(80, 36)
        Me.btnConfig.TabIndex = 10
        Me.btnConfig.Text = "Settings"
        Me.btnConfig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'BOMChildUpdate_CB
        '
        Me.BOMChildUpdate_CB.AutoSize = True
        Me.BOMChildUpdate_CB.Location = New System.Drawing.Point(19, 307)
        Me.BOMChildUpdate_CB.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.BOMChildUpdate_CB.Name = "BOMChildUpdate_CB"
        Me.BOMChildUpdate_CB.Size = New System.Drawing.Size(253, 24)
        Me.BOMChildUpdate_CB.TabIndex = 15
        Me.BOMChildUpdate_CB.Text = "Update Child BOM Item Numbers"
        Me.BOMChildUpdate_CB.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.ComboBoxVectorResolution)
        Me.GroupBox2.Controls.Add(Me.chkObjectLineWeights)
        Me.GroupBox2.Controls.Add(Me.chkAllColorsAsBlack)
        Me.GroupBox2.Location = New System.Drawing.Point(305, 131)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(261, 167)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "PDF Settings"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Vector Resolution:"
        '
        'ComboBoxVectorResolution
        '
        Me.ComboBoxVectorResolution.FormattingEnabled = True
        Me.ComboBoxVectorResolution.Location = New System.Drawing.Point(7, 129)
        Me.ComboBoxVectorResolution.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ComboBoxVectorResolution.Name = "ComboBoxVectorResolution"
        Me.ComboBoxVectorResolution.Size = New System.Drawing.Size(121, 28)
        Me.ComboBoxVectorResolution.TabIndex = 2
        '
        'chkObjectLineWeights
        '
        Me.chkObjectLineWeights.AutoSize = True
        Me.chkObjectLineWeights.Location = New System.Drawing.Point(7, 70)
        Me.chkObjectLineWeights.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkObjectLineWeights.Name = "chkObjectLineWeights"
        Me.chkObjectLineWeights.Size = New System.Drawing.Size(216, 24)
        Me.chkObjectLineWeights.TabIndex = 1
        Me.chkObjectLineWeights.Text = "Remove Object line weights"
        Me.chkObjectLineWeights.UseVisualStyleBackColor = True
        '
        'chkAllColorsAsBlack
        '
        Me.chkAllColorsAsBlack.AutoSize = True
        Me.chkAllColorsAsBlack.Location = New System.Drawing.Point(7, 38)
        Me.chkAllColorsAsBlack.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkAllColorsAsBlack.Name = "chkAllColorsAsBlack"
        Me.chkAllColorsAsBlack.Size = New System.Drawing.Size(150, 24)
        Me.chkAllColorsAsBlack.TabIndex = 0
        Me.chkAllColorsAsBlack.Text = "All colors as black"
        Me.chkAllColorsAsBlack.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(583, 367)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BOMChildUpdate_CB)
        Me.Controls.Add(Me.btnConfig)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LblProgressBar)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TxtProjectNumber)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LblAssyName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Generate BOM and Drawing PDFs"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents LblAssyName As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TxtProjectNumber As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ChkMergePDF As CheckBox
    Friend WithEvents ChkCreatePDF As CheckBox
    Friend WithEvents ChkBOMQty As CheckBox
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents LblProgressBar As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents btnConfig As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents InfoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BOMChildUpdate_CB As CheckBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBoxVectorResolution As ComboBox
    Friend WithEvents chkObjectLineWeights As CheckBox
    Friend WithEvents chkAllColorsAsBlack As CheckBox
End Class
