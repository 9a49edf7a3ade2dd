Imports Inventor

Public Class Form1

    Private HasFormBeenActiatedOnce As Boolean = False

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim tempAssyName As String
        ' Assumes a document is open in Inventor; with none, ActiveDocument is Nothing and loading
        ' the form fails here.
        tempAssyName = invApp.ActiveDocument.DisplayName

        LblAssyName.Text = tempAssyName

        'Get Design Tracking Properties
        designTrackPropSet = invApp.ActiveDocument.PropertySets.Item("Design Tracking Properties")
        ' Kept in a shared field so BtnOK_Click writes the edited number back to this same
        ' property.
        descAssyProject = designTrackPropSet.Item("Project")

        'Output the current project number
        TxtProjectNumber.Text = CStr(descAssyProject.Value)

        'Set up options for vector resolution
        ComboBoxVectorResolution.Items.Clear()
        ' The combo box keeps its default DropDown style, so the user can also type a value that
        ' is not in this list.
        ComboBoxVectorResolution.Items.Add("150")
        ComboBoxVectorResolution.Items.Add("200")
        ComboBoxVectorResolution.Items.Add("300")
        ComboBoxVectorResolution.Items.Add("400")
        ComboBoxVectorResolution.Items.Add("600")
        ComboBoxVectorResolution.Items.Add("720")
        ComboBoxVectorResolution.Items.Add("1200")
        ComboBoxVectorResolution.Items.Add("2400")
        ComboBoxVectorResolution.Items.Add("4800")

        ComboBoxVectorResolution.Text = readResolution

        'Set application settings 
        chkAllColorsAsBlack.Checked = My.Settings.PDFAllColorsAsBlack
        chkObjectLineWeights.Checked = My.Settings.PDFLineweight
        ComboBoxVectorResolution.Text = My.Settings.PDFVectorResolution

        'Allow user to change after initial form load
        HasFormBeenActiatedOnce = False

        'Set the default to update child items 
        BOMChildUpdate_CB.Checked = True

        'Add configuration tooltip
        Dim SettingsHO As New System.Windows.Forms.ToolTip() With {
            .AutoPopDelay = 5000,
            .InitialDelay = 1000,
            .ReshowDelay = 500
            }
        SettingsHO.SetToolTip(Me.btnConfig, "Do configuration")

    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        Dim isBOMQtySet As Boolean
        Dim isIndividualPDFSet As Boolean
        Dim isMergePDFSet As Boolean
        Dim isBOMChildUpdate As Boolean

        Dim msgResult As Integer

        'Check if a BOM Import Settings file is specified
        If My.Settings.BOMPath = "" Then
            msgResult = MsgBox("No BOM Import filter file specified, the default settings will be used. Continue?", vbYesNo + vbQuestion, "BOM Import Settings")

            'Check for BOM Import Setting not found in file location then execute the process
        ElseIf My.Computer.FileSystem.FileExists(My.Settings.BOMPath) = False Then
            msgResult = MsgBox("The file, " & My.Settings.BOMPath & ", cannot be found. Please use configuration to specify BOM Import Template file. Otherwise, the default settings will be used. Continue?", vbYesNo + vbQuestion, "BOM Import Settings")
        Else
            'Setting to yes if there is no error(s)
            msgResult = vbYes
        End If

        ' Answering No ends the click with nothing written to the assembly.
        If msgResult = vbYes Then
            'Check if a Project Number is added, if not warn user and close process
            If TxtProjectNumber.Text = "" Then
                MsgBox("Assembly must have a Project Number to proceed", vbOKOnly)
                Exit Sub
            End If

            'Update Design Tracking Properties with new Project Number
            descAssyProject.Value = TxtProjectNumber.Text

            'Check if update BOM quantity is checked
            If ChkBOMQty.Checked = True Then
                isBOMQtySet = True
            Else
                isBOMQtySet = False
            End If

            'Check if create drawing PDFs is checked
            If ChkCreatePDF.Checked = True Then
                isIndividualPDFSet = True
            Else
                isIndividualPDFSet = False
            End If

            'Check if merge PDFs is checked
            If ChkMergePDF.Checked = True Then
                isMergePDFSet = True
            Else
                isMergePDFSet = False
            End If

            'Check if update BOM Child Item Numbers is checked
            If BOMChildUpdate_CB.Checked = True Then
                isBOMChildUpdate = True
            Else
                isBOMChildUpdate = False
            End If

            'Run BOM Qty and create PDFs 
            Try
                ' Any exception from the update or export is reported here and not rethrown; the
                ' project number written above stays set on the assembly.
                BOMQtyUpdate(isBOMQtySet, isIndividualPDFSet, isMergePDFSet, isBOMChildUpdate)

                ' Display success message if the process completes
                MessageBox.Show("The process has completed successfully", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Catch ex As Exception
                ' Display error message if an exception occurs
                MessageBox.Show("An error has ocurred: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        'If button press is close then open the folder containing the PDFs upon closing
        If BtnCancel.Text = "Close" Then
            ' Keyed on the button caption, so changing the Close text also stops the PDF folder
            ' from opening.
            Process.Start("explorer.exe", PDFFolderName)
        End If

        'Close GUI window
        Me.Close()

    End Sub

    Private Sub ChkCreatePDF_CheckedChanged(sender As Object, e As EventArgs) Handles ChkCreatePDF.CheckedChanged

        ' Disabling does not uncheck the merge box, so BtnOK_Click still passes its checked state
        ' even while individual PDFs are off.
        If ChkCreatePDF.Checked = True Then
            ' Enable ChkMergePDF CheckBox 
            ChkMergePDF.Enabled = True
        Else
            ' Disable ChkMergePDF CheckBox 
            ChkMergePDF.Enabled = False
        End If
    End Sub

    Private Sub btnConfig_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        Dim configForm As New LANTEBEXConfig()
        configForm.ShowDialog()

    End Sub

    'Open the outline PDF
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click

        Dim PDFFilePath As String
        ' The file is looked up next to the running add-in; if it is missing, the catch below
        ' shows the PDF reader message.
        PDFFilePath = My.Application.Info.DirectoryPath & "\Resources\LANTEBEX BOM to PDF Outline.pdf"

        Try
            ' On .NET 8 UseShellExecute defaults to False, and it must be True to open a document
            ' with its associated application.
            Process.Start(New ProcessStartInfo(PDFFilePath) With {.UseShellExecute = True})
        Catch
            MsgBox("Unable to display PDF file, please install a PDF Reader")
        End Try

    End Sub

    'Open the instructions PDF
    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click

        Dim PDFFilePath As String
        PDFFilePath = My.Application.Info.DirectoryPath & "\Resources\LANTEBEX BOM to PDF Instructions.pdf"

        Try
            Process.Start(New ProcessStartInfo(PDFFilePath) With {.UseShellExecute = True})
        Catch
            MsgBox("Unable to display PDF file, please install a PDF Reader")
        End Try

    End Sub
End Class
