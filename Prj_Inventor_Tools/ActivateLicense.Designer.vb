<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivateLicense
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        GroupBox1 = New GroupBox()
        txtlicense = New TextBox()
        btnActivate = New Button()
        btnCancel = New Button()
        Label1 = New Label()
        GroupBox1.SuspendLayout()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Label1)
        GroupBox1.Controls.Add(btnCancel)
        GroupBox1.Controls.Add(btnActivate)
        GroupBox1.Controls.Add(txtlicense)
        GroupBox1.Location = New Point(12, 12)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(572, 180)
        GroupBox1.TabIndex = 0
        GroupBox1.TabStop = False
        ' 
        ' txtlicense
        ' 
        txtlicense.BorderStyle = BorderStyle.FixedSingle
        txtlicense.Location = New Point(15, 44)
        txtlicense.Multiline = True
        txtlicense.Name = "txtlicense"
        txtlicense.Size = New Size(540, 86)
        txtlicense.TabIndex = 0
        ' 
        ' btnActivate
        ' 
        btnActivate.Location = New Point(15, 145)
        btnActivate.Name = "btnActivate"
        btnActivate.Size = New Size(94, 29)
        btnActivate.TabIndex = 1
        btnActivate.Text = "Activate"
        btnActivate.UseVisualStyleBackColor = True
        ' 
        ' btnCancel
        ' 
        btnCancel.Location = New Point(127, 145)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(94, 29)
        btnCancel.TabIndex = 2
        btnCancel.Text = "Cancel"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(15, 21)
        Label1.Name = "Label1"
        Label1.Size = New Size(88, 20)
        Label1.TabIndex = 3
        Label1.Text = "Product Key"
        ' 
        ' ActivateLicense
        ' 
        AutoScaleDimensions = New SizeF(8F, 20F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.White
        ClientSize = New Size(598, 205)
        Controls.Add(GroupBox1)
        MaximizeBox = False
        MinimizeBox = False
        Name = "ActivateLicense"
        Text = "ActivateLicense"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnActivate As Button
    Friend WithEvents txtlicense As TextBox
    Friend WithEvents Label1 As Label
End Class
