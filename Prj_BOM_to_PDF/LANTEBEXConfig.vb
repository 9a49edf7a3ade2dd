<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LANTEBEXConfig
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label22 As Label
    Friend WithEvents tbCustomSizeMMHeight As TextBox
    Friend WithEvents tbCustomSizeMMWidth As TextBox
    ''' <summary>
    ''' The A0 to A4 and custom millimetre offset and size boxes are not read through these fields;
    ''' SizeBoxes finds them again by control name, so a box whose name no longer follows the "tb" +
    ''' paper + "Size" + value pattern makes that lookup fail.
    ''' </summary>
    Friend WithEvents tbCustomMMSizeWMSize As TextBox
    Friend WithEvents tbCustomMMSizeYOffset As TextBox
    Friend WithEvents tbCustomMMSizeXOffset As TextBox
    Friend WithEvents tbA0SizeWMSize As TextBox
    Friend WithEvents tbA0SizeYOffset As TextBox
    Friend WithEvents tbA0SizeXOffset As TextBox
    Friend WithEvents tbA1SizeWMSize As TextBox
    Friend WithEvents tbA1SizeYOffset As TextBox
    Friend WithEvents tbA1SizeXOffset As TextBox
    Friend WithEvents tbA2SizeWMSize As TextBox
    Friend WithEvents tbA2SizeYOffset As TextBox
    Friend WithEvents tbA2SizeXOffset As TextBox
    Friend WithEvents tbA3SizeWMSize As TextBox
    Friend WithEvents tbA3SizeYOffset As TextBox
    Friend WithEvents tbA3SizeXOffset As TextBox
    Friend WithEvents tbA4SizeWMSize As TextBox
    Friend WithEvents tbA4SizeYOffset As TextBox
    Friend WithEvents tbA4SizeXOffset As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents gbx_property As GroupBox
    Friend WithEvents cboiProperties As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents gbx_values As GroupBox
    Friend WithEvents btnAddAllowName As Button
    Friend WithEvents txtAllowName As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents lstvAllowNames As ListView
    Friend WithEvents btnDelete As Button
    Friend WithEvents Label33 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents btn_export_settings As Button
    Friend WithEvents btn_import_settings As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_custom_property As TextBox
    Friend WithEvents cbx_struturing_folders As CheckBox

    ''' <summary>
    ''' Color is a structure, so until something assigns this field it reads as Color.Empty, never
    ''' Nothing.
    ''' </summary>
    Public wmColors As Color
    ''' <summary>
    ''' Only the export and import handlers use it.
    ''' </summary>
    Private _settingsManager As SettingsManager

    ' Store the original combo items and user-added items
    Private textBeforeChange As String = ""
    ''' <summary>
    ''' Field initializers run before the body of Sub New, so these lists already exist, empty, when
    ''' events fire during InitializeComponent.
    ''' </summary>
    Private isUserTyping As Boolean = False
    Private originalComboItems As List(Of String) = New List(Of String)()
    Private userAddedItems As List(Of String) = New List(Of String)()

    ''' <summary>
    ''' InitializeComponent must run before any other code in the constructor, because every control
    ''' field stays Nothing until it creates and wires them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' It is created after InitializeComponent, which is enough because only the export and
        ' import button handlers read it.
        _settingsManager = New SettingsManager()
    End Sub

    ''' <summary>The text boxes of the watermark size tabs and the settings they hold.</summary>
    Private Function SizeBoxes() As Dictionary(Of TextBox, String)
        ' ShowSettings and TakeSettings both walk this one map, so each box is read from and
        ' written back to the same setting. Controls.Find with True also searches inside tab pages
        ' and group boxes. Taking (0) throws if no control has the built name, and Add throws if a
        ' box appears twice.
        Dim boxes As New Dictionary(Of TextBox, String)
        ' For the lettered sizes the setting name keeps "Size": box "tbASizeWMSize" maps to
        ' setting "ASizeWMSize".
        For Each paper In {"A", "B", "C", "D", "E", "F"}
            For Each value In {"WMSize", "XOffset", "YOffset"}
                boxes.Add(CType(Controls.Find("tb" & paper & "Size" & value, True)(0), TextBox), paper & "Size" & value)
            Next
        Next
        ' For the ISO sizes the setting name drops "Size": box "tbA0SizeXOffset" maps to setting
        ' "A0XOffset".
        For Each paper In {"A0", "A1", "A2", "A3", "A4"}
            For Each value In {"WMSize", "XOffset", "YOffset"}
                boxes.Add(CType(Controls.Find("tb" & paper & "Size" & value, True)(0), TextBox), paper & value)
            Next
        Next
        ' "tbCustomINSizeYOffset" maps to "CustomSizeInchYOffset", and "tbCustomMMSizeWMSize" maps
        ' to "CustomSizeMMWMSize".
        For Each value In {"WMSize", "XOffset", "YOffset"}
            boxes.Add(CType(Controls.Find("tbCustomINSize" & value, True)(0), TextBox), "CustomSizeInch" & value)
            boxes.Add(CType(Controls.Find("tbCustomMMSize" & value, True)(0), TextBox), "CustomSizeMM" & value)
        Next
        ' The sheet dimension boxes are named irregularly, so they are added through their fields
        ' rather than found by name.
        boxes.Add(tbCustomInchSizeHeight, "CustomSizeInchHeight")
        boxes.Add(tbCustomInchSizeWidth, "CustomSizeInchWidth")
        boxes.Add(tbCustomSizeMMHeight, "CustomSizeMMHeight")
        boxes.Add(tbCustomSizeMMWidth, "CustomSizeMMWidth")
        Return boxes
    End Function

    ''' <summary>
    ''' Maps each export format button to the file extension stored in BOMExportExtension.
    ''' </summary>
    Private Function ExportRadios() As Dictionary(Of RadioButton, String)
        Return New Dictionary(Of RadioButton, String) From {{rbMSxlsx, "xlsx"}, {rbMSxls, "xls"}, {rbCSV, "csv"}, {rbAccess, "accdb"}}
    End Function

    ''' <summary>
    ''' Maps each watermark corner button to the text stored in WatermarkLocation.
    ''' </summary>
    Private Function LocationRadios() As Dictionary(Of RadioButton, String)
        Return New Dictionary(Of RadioButton, String) From {{rbWatermarkTopLeft, "TopLeft"}, {rbWatermarkBottomLeft, "BottomLeft"},
            {rbWatermarkTopRight, "TopRight"}, {rbWatermarkBottomRight, "BottomRight"}, {rbWatermarkCenter, "Center"}}
    End Function

    Private Sub LANTEBEXConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The resolution and font lists are filled before ShowSettings runs, so the stored values
        ' are shown against full drop-down lists.
        comboPDFResolution.Items.AddRange({"150", "200", "300", "400", "600", "720", "1200", "2400", "4800"})
        cbWindowsFont.Items.AddRange(New System.Drawing.Text.InstalledFontCollection().Families.Select(Function(f) f.Name).ToArray())
        ' Fills the grouping property list with the property names of the active document's Design
        ' Tracking set. Any exception, such as a missing document, is swallowed so that the dialog
        ' still opens; the list is then simply empty.
        Try
            For Each prop As Inventor.Property In invApp.ActiveDocument.PropertySets.Item("Design Tracking Properties")
                cboiProperties.Items.Add(prop.Name)
            Next
        Catch
        End Try
        ShowSettings()
    End Sub

    ''' <summary>Fills every control from My.Settings.</summary>
    Private Sub ShowSettings()
        txtBOMPath.Text = My.Settings.BOMPath
        txtBOMQtyPropName.Text = My.Settings.BOMQtyPropName
        txtBOMHasDWGPropName.Text = My.Settings.BOMHasDWGProp
        For Each radio In ExportRadios()
            ' Only the button whose value equals the stored text is checked. If the stored text
            ' matches none, every button is left unchecked.
            radio.Key.Checked = (radio.Value = My.Settings.BOMExportExtension)
        Next
        ' These two options are stored as integers, so any non-zero value counts as on;
        ' TakeSettings writes back 1 or 0.
        chkPDFColors.Checked = My.Settings.PDFAllColorsAsBlack <> 0
        chkPDFLineweight.Checked = My.Settings.PDFLineweight <> 0
        ' The stored value is shown as text, so a resolution that is not in the list still appears
        ' in the box.
        comboPDFResolution.Text = My.Settings.PDFVectorResolution
        cbx_struturing_folders.Checked = My.Settings.StructuringFolders
        ' The groups are set here as well as in the CheckedChanged handler, because that event
        ' fires only when the value changes. A stored value equal to the current one would
        ' otherwise leave the groups in their designer state.
        gbx_property.Enabled = cbx_struturing_folders.Checked
        gbx_values.Enabled = cbx_struturing_folders.Checked
        cboiProperties.Text = My.Settings.GroupingProperty
        txt_custom_property.Text = My.Settings.CustomPropertyName
        ' The list is cleared first because ShowSettings runs again after an import; without this
        ' the names would appear twice.
        lstvAllowNames.Items.Clear()
        For Each name As String In My.Settings.AllowFolderNames
            lstvAllowNames.Items.Add(name)
        Next
        For Each radio In LocationRadios()
            radio.Key.Checked = (radio.Value = My.Settings.WatermarkLocation)
        Next
        cbWindowsFont.Text = My.Settings.WatermarkFont
        ' wmColors is the working copy of the colour: the colour button changes it and
        ' TakeSettings writes it back.
        wmColors = My.Settings.WatermarkColor
        wmColorBox.BackColor = wmColors
        For Each box In SizeBoxes()
            ' Indexing My.Settings by name throws if a name built in SizeBoxes is not a defined
            ' setting.
            box.Key.Text = My.Settings(box.Value)
        Next
    End Sub

    ''' <summary>Puts every control's value into My.Settings (in memory).</summary>
    Private Sub TakeSettings()
        ' Only the in-memory settings change here. Save in the OK handler persists them, and
        ' Reload in the Cancel handler discards them.
        My.Settings.BOMPath = txtBOMPath.Text
        My.Settings.BOMQtyPropName = txtBOMQtyPropName.Text
        My.Settings.BOMHasDWGProp = txtBOMHasDWGPropName.Text
        ' If no button is checked, both settings keep their previous values. Both "xlsx" and "xls"
        ' map to the same Excel export format.
        For Each radio In ExportRadios().Where(Function(r) r.Key.Checked)
            My.Settings.BOMExportExtension = radio.Value
            My.Settings.BOMExportFormat = If(radio.Value = "csv", "kTextFileCommaDelimitedFormat", If(radio.Value = "accdb", "kMicrosoftAccessFormat", "kMicrosoftExcelFormat"))
        Next
        My.Settings.PDFAllColorsAsBlack = If(chkPDFColors.Checked, 1, 0)
        My.Settings.PDFLineweight = If(chkPDFLineweight.Checked, 1, 0)
        ' Val reads the leading number, so "300 dpi" stores 300, while empty or non-numeric text
        ' stores 0.
        My.Settings.PDFVectorResolution = Val(comboPDFResolution.Text)
        My.Settings.StructuringFolders = cbx_struturing_folders.Checked
        My.Settings.GroupingProperty = cboiProperties.Text
        My.Settings.CustomPropertyName = txt_custom_property.Text
        ' A new collection is built each time, so names removed from the list view are also
        ' removed from the setting.
        Dim names As New Specialized.StringCollection()
        For Each item As ListViewItem In lstvAllowNames.Items
            names.Add(item.Text)
        Next
        My.Settings.AllowFolderNames = names
        For Each radio In LocationRadios().Where(Function(r) r.Key.Checked)
            My.Settings.WatermarkLocation = radio.Value
        Next
        My.Settings.WatermarkFont = cbWindowsFont.Text
        My.Settings.WatermarkColor = wmColors
        For Each box In SizeBoxes()
            My.Settings(box.Value) = box.Key.Text
        Next
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' TakeSettings must run before Save, or the file would keep the previous values.
        TakeSettings()
        My.Settings.Save()
        AppSettingsRead()
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Reload drops every unsaved change, including values that an export copied into memory
        ' through TakeSettings.
        My.Settings.Reload()
        Close()
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        OpenFileDialog1.Filter = "BOM customization (*.xml)|*.xml"
        ' Cancelling the file dialog leaves the path unchanged.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then txtBOMPath.Text = OpenFileDialog1.FileName
    End Sub

    Private Sub btnFontColor_Click(sender As Object, e As EventArgs) Handles btnFontColor.Click
        ' The dialog opens on the current colour; cancelling it keeps that colour.
        ColorDialog1.Color = wmColors
        If ColorDialog1.ShowDialog() = DialogResult.OK Then
            wmColors = ColorDialog1.Color
            wmColorBox.BackColor = wmColors
        End If
    End Sub

    Private Sub btnAddAllowName_Click(sender As Object, e As EventArgs) Handles btnAddAllowName.Click
        Dim name As String = txtAllowName.Text.Trim()
        ' Input is trimmed, and blank or exactly matching names are ignored, so " Steel " and
        ' "Steel" give one entry while "steel" adds a second. The box is cleared either way.
        If name <> "" AndAlso Not lstvAllowNames.Items.Cast(Of ListViewItem)().Any(Function(i) i.Text = name) Then lstvAllowNames.Items.Add(name)
        txtAllowName.Clear()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        ' The selection is copied with ToList first, because removing items shrinks SelectedItems
        ' while the loop is walking it.
        For Each item As ListViewItem In lstvAllowNames.SelectedItems.Cast(Of ListViewItem)().ToList()
            lstvAllowNames.Items.Remove(item)
        Next
    End Sub

    Private Sub cbx_struturing_folders_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_struturing_folders.CheckedChanged
        gbx_property.Enabled = cbx_struturing_folders.Checked
        gbx_values.Enabled = cbx_struturing_folders.Checked
    End Sub

    ''' <summary>Writes what the dialog shows to a settings file.</summary>
    Private Sub btn_export_settings_Click(sender As Object, e As EventArgs) Handles btn_export_settings.Click
        Using dialog As New SaveFileDialog() With {.Filter = "Settings (*.xml)|*.xml", .FileName = "BOMtoPDF settings.xml"}
            ' Cancelling returns before TakeSettings, so an abandoned export changes nothing.
            If dialog.ShowDialog() <> DialogResult.OK Then Return
            ' TakeSettings runs first so the file holds what the dialog shows, including edits not
            ' yet saved. Those edits stay only in memory until OK or Cancel.
            TakeSettings()
            _settingsManager.ExportSettings(dialog.FileName)
        End Using
    End Sub

    ''' <summary>Reads a settings file into the saved settings and shows them.</summary>
    Private Sub btn_import_settings_Click(sender As Object, e As EventArgs) Handles btn_import_settings.Click
        Using dialog As New OpenFileDialog() With {.Filter = "Settings (*.xml)|*.xml"}
            If dialog.ShowDialog() <> DialogResult.OK Then Return
            ' ImportSettings saves the imported values itself. A later Cancel reloads exactly
            ' those values, so an import is not undone.
            _settingsManager.ImportSettings(dialog.FileName)
            ' The controls are refreshed so the dialog shows the imported values.
            ShowSettings()
        End Using
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is only touched on an explicit
            ' Dispose. The Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its child controls and releases the window handle, so it must
            ' run on both paths.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
