Imports System.IO
Imports Newtonsoft.Json.Linq
Imports Prj_BOM_to_PDF
Imports TestSupport
Imports UglyToad.PdfPig
Imports Xunit

''' <summary>
''' BOM to PDF on an assembly of a plate and two pins, with a drawing for each part and for the
''' assembly (the pin's drawing has two sheets, the assembly's is A2).
''' </summary>
Public Class BOMtoPDFTests
    Implements IDisposable

    ''' <summary>
    ''' Being Shared, one host application serves every test in the class. The fields below are
    ''' fresh for each test because xUnit builds a new instance of the class per test.
    ''' </summary>
    Private Shared ReadOnly App As New Inventor.Application()
    ''' <summary>
    ''' Each test gets its own temporary folder, named with a 32-digit hexadecimal GUID.
    ''' </summary>
    Private ReadOnly _folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "bom-" & Guid.NewGuid().ToString("N"))).FullName
    ''' <summary>
    ''' This is the tool's shared default settings object. The constructor and Dispose both reset
    ''' it, so a test that changes settings cannot affect the next one.
    ''' </summary>
    Private ReadOnly Settings As Prj_BOM_to_PDF.My.MySettings = Prj_BOM_to_PDF.My.MySettings.Default

    ''' <summary>
    ''' Builds the model: a plate used once, a pin used twice in the Frame assembly, and a drawing
    ''' for each. It then opens the assembly so that ModuleBOM.Main finds it as the active document.
    ''' </summary>
    Public Sub New()
        Settings.Reset()
        Write("Plate.ipt", "{ ""PropertySets"": { ""Design Tracking Properties"": { ""Part Number"": ""PL-1"", ""Vendor"": ""Acme"" } } }")
        Write("Pin.ipt", "{ ""PropertySets"": { ""Design Tracking Properties"": { ""Part Number"": ""PN-2"", ""Vendor"": ""Bolts"" } } }")
        ' References lists each file once while Occurrences lists the pin twice, which matches the
        ' pin quantity of 2 expected in the BOM.
        Write("Frame.iam", "{ ""References"": [ ""Plate.ipt"", ""Pin.ipt"" ], ""Occurrences"": [ { ""Name"": ""Plate:1"", ""File"": ""Plate.ipt"" }, " &
              "{ ""Name"": ""Pin:1"", ""File"": ""Pin.ipt"" }, { ""Name"": ""Pin:2"", ""File"": ""Pin.ipt"" } ] }")
        Write("Plate.idw", Drawing("Plate.ipt", {"A3"}))
        Write("Pin.idw", Drawing("Pin.ipt", {"A3", "A3"}))
        Write("Frame.idw", Drawing("Frame.iam", {"A2"}))
        App.Documents.Open(Path.Combine(_folder, "Frame.iam"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Every document is closed before the folder is deleted, so the files can be removed along
        ' with it.
        For Each document As Inventor.Document In App.Documents
            document.Close(True)
        Next
        Settings.Reset()
        Directory.Delete(_folder, True)
    End Sub

    Private Sub Write(name As String, text As String)
        File.WriteAllText(Path.Combine(_folder, name), text)
    End Sub

    ''' <summary>
    ''' Builds a drawing's JSON with one sheet per size and one view of the model on each sheet. The
    ''' width is the height times the square root of 2: an A3 height of 29.7 gives about 42.0, and
    ''' the "Custom" height of 76.2 (30 inches) gives about 107.8. Any size not in the table throws
    ''' KeyNotFoundException.
    ''' </summary>
    Private Shared Function Drawing(model As String, sizes As String()) As String
        Dim heights As New Dictionary(Of String, Double) From {{"A4", 21}, {"A3", 29.7}, {"A2", 42}, {"Custom", 76.2}}
        ' Doubled braces in these interpolated strings are literal braces in the JSON. The size
        ' "A3" becomes "kA3DrawingSheetSize", and sheets are numbered Sheet:1, Sheet:2 and so on.
        Dim sheets = sizes.Select(Function(size, i) $"{{ ""Name"": ""Sheet:{i + 1}"", ""Size"": ""k{size}DrawingSheetSize"", ""Width"": {heights(size) * Math.Sqrt(2)}, " &
                                                   $"""Height"": {heights(size)}, ""Views"": [ {{ ""Name"": ""VIEW{i + 1}"", ""Model"": ""{model}"", ""X"": 10, ""Y"": 10 }} ] }}")
        Return $"{{ ""References"": [ ""{model}"" ], ""Sheets"": [ {String.Join(", ", sheets)} ] }}"
    End Function

    Private ReadOnly Property PdfFolder As String
        Get
            ' The output folder is expected beside the assembly, named after it: "Frame" gives
            ' "Frame PDF".
            Return Path.Combine(_folder, "Frame PDF")
        End Get
    End Property

    ''' <summary>Runs the tool on the open assembly with the project number, answering its questions; returns what it said.</summary>
    Private Function Run(project As String, Optional createPdf As Boolean = True) As List(Of String)
        ' Main runs with the handlers below. The first handler fills and confirms the tool's form;
        ' the second answers "Yes" to a question.
        Return Dialogs.Answer(Sub() ModuleBOM.Main(App),
                              Sub(form)
                                  Dialogs.Find(Of TextBox)(form, "TxtProjectNumber").Text = project
                                  Dialogs.Find(Of CheckBox)(form, "ChkCreatePDF").Checked = createPdf
                                  Dialogs.Find(Of Button)(form, "BtnOK").PerformClick()
                              End Sub,
                              Sub(question) Dialogs.Press(question, "Yes"))
    End Function

    ''' <summary>The first letter of each page's watermark: where its baseline starts and its size.</summary>
    Private Shared Function Watermarks(pdf As String) As (X As Double, Y As Double, Size As Double)()
        Using document = PdfDocument.Open(pdf)
            Return document.GetPages().Select(Function(p)
                                                  ' The watermark text begins "Project:", so the first
                                                  ' "P" on a page is taken as its start. First throws
                                                  ' if a page has no "P".
                                                  Dim first = p.Letters.First(Function(l) l.Value = "P")
                                                  ' The baseline start and point size are in PDF
                                                  ' points, measured from the bottom-left corner of
                                                  ' the page.
                                                  Return (first.StartBaseLine.X, first.StartBaseLine.Y, first.PointSize)
                                              End Function).ToArray()
        End Using
    End Function

    Private Shared Function Text(pdf As String) As String()
        Using document = PdfDocument.Open(pdf)
            Return document.GetPages().Select(Function(p) p.Text).ToArray()
        End Using
    End Function

    Private Function Saved(document As String, propertySet As String, name As String) As String
        ' The document is saved through the host first, so the file holds property changes made in
        ' memory. The ?. operator returns Nothing for a missing property, which the empty-project
        ' test relies on.
        App.Documents.get_ItemByName(Path.Combine(_folder, document)).Save()
        Return JObject.Parse(File.ReadAllText(Path.Combine(_folder, document))).SelectToken($"PropertySets['{propertySet}']['{name}']")?.ToString()
    End Function

    <Fact>
    Public Sub PublishesWatermarkedPdfsTheBomAndAMergedPdf()
        Dim said = Run("P-100")
        Assert.Contains("completed successfully", said.Last())

        ' The pin's quantity is 2 because of its two occurrences; HasDWG is 1 because the plate
        ' has a drawing.
        Assert.Equal("2", Saved("Pin.ipt", "Inventor User Defined Properties", "BOMQty"))
        Assert.Equal("1", Saved("Plate.ipt", "Inventor User Defined Properties", "HasDWG"))
        Assert.Equal("P-100", Saved("Pin.ipt", "Design Tracking Properties", "Project"))

        ' One PDF per drawing plus the merged "Complete" file. The names are sorted so the
        ' comparison does not depend on directory order.
        Assert.Equal({"Frame Complete.pdf", "Frame.pdf", "Pin.pdf", "Plate.pdf"}, Directory.GetFiles(PdfFolder, "*.pdf").Select(AddressOf Path.GetFileName).OrderBy(Function(f) f))
        Assert.All(Text(Path.Combine(PdfFolder, "Pin.pdf")), Sub(page) Assert.Contains("Project: P-100 - Project Qty: 2", page))
        Assert.Contains("Project: P-100 - Project Qty: 1", Text(Path.Combine(PdfFolder, "Plate.pdf")).Single())
        ' The merged file has 4 pages: 1 for the plate, 2 for the pin and 1 for the assembly.
        Assert.Equal(4, Text(Path.Combine(PdfFolder, "Frame Complete.pdf")).Length)
        ' The assembly's own drawing counts the assembly once.
        Assert.Contains("Project: P-100 - Project Qty: 1", Text(Path.Combine(PdfFolder, "Frame.pdf")).Single())

        Using workbook As New ClosedXML.Excel.XLWorkbook(Path.Combine(PdfFolder, "Frame.xlsx"))
            Dim rows = workbook.Worksheet(1).RowsUsed().Select(Function(r) r.Cell(1).GetString() & " " & r.Cell(2).GetString() & " " & r.Cell(3).GetString()).ToList()
            ' A header row and then one row per part, with the pin's quantity of 2.
            Assert.Equal({"Item Quantity Part Number", "1 1 PL-1", "2 2 PN-2"}, rows)
        End Using
    End Sub

    <Fact>
    Public Sub PlacesTheWatermarkByThePageSize()
        ' The plate's drawing is rewritten with A3, A4 and custom sheets before the run.
        Write("Plate.idw", Drawing("Plate.ipt", {"A3", "A4", "Custom"}))
        Run("P-100")
        ' Bottom left: the A3 sizes put it 21 pt from the left edge at 22 pt, the A4 sizes 16 pt at 17 pt,
        ' the A2 sizes 26 pt at 27 pt.
        Dim plate = Watermarks(Path.Combine(PdfFolder, "Plate.pdf"))
        Dim a3 = plate(0)
        Assert.Equal(21, a3.X, 0)
        Assert.Equal(22, a3.Size, 0)
        ' The baseline may sit anywhere from the 21 pt offset up to one font size above it.
        Assert.InRange(a3.Y, 21, 21 + 22)
        Assert.Equal(16, plate(1).X, 0)
        Assert.Equal(17, plate(1).Size, 0)
        ' A 30 inch sheet is the custom inch size: its own size and offset of 35.
        Assert.Equal(35, plate(2).X, 0)
        Assert.Equal(35, plate(2).Size, 0)
        ' The assembly's drawing has a single A2 sheet.
        Dim a2 = Watermarks(Path.Combine(PdfFolder, "Frame.pdf")).Single()
        Assert.Equal(26, a2.X, 0)
        Assert.Equal(27, a2.Size, 0)
    End Sub

    <Fact>
    Public Sub StructuringFoldersGroupsThePdfsOfAllowedValues()
        ' These settings are changed on the shared object before the run, so the tool reads them.
        Settings.StructuringFolders = True
        Settings.AllowFolderNames = New Specialized.StringCollection() From {"Acme"}
        Assert.Contains("completed successfully", Run("P-100").Last())
        ' Only the assembly's PDFs stay at the top level.
        Assert.Equal({"Frame Complete.pdf", "Frame.pdf"}, Directory.GetFiles(PdfFolder, "*.pdf").Select(AddressOf Path.GetFileName).OrderBy(Function(f) f))
        ' The plate, whose Vendor value is the one allowed name, moves into a folder named after
        ' that value with its own one-page merged file. The pin has no PDF in either folder, yet
        ' it is still marked as having a drawing.
        Assert.Equal({"Acme_complete.pdf", "Plate.pdf"}, Directory.GetFiles(Path.Combine(PdfFolder, "Acme"), "*.pdf").Select(AddressOf Path.GetFileName).OrderBy(Function(f) f))
        Assert.Single(Text(Path.Combine(PdfFolder, "Acme", "Acme_complete.pdf")))
        Assert.Equal("1", Saved("Pin.ipt", "Inventor User Defined Properties", "HasDWG"))
    End Sub

    <Fact>
    Public Sub ARunAgainMergesOnlyTheDrawingsAndAFailedPdfStopsIt()
        Run("P-100")
        ' A second run over the existing output still succeeds, and the merged file keeps 4 pages,
        ' so earlier output is not merged in again.
        Assert.Contains("completed successfully", Run("P-100").Last())
        Assert.Equal(4, Text(Path.Combine(PdfFolder, "Frame Complete.pdf")).Length)

        ' The plate's drawing now shows a model that is gone: its PDF cannot be made.
        Write("Plate.idw", Drawing("Gone.ipt", {"A3"}))
        ' The message is matched exactly as the tool spells it.
        Assert.Contains("An error has ocurred", Run("P-100").Last())
        ' After the failure the plate's drawing is not left open in the host.
        Assert.DoesNotContain(App.Documents.Cast(Of Inventor.Document)(), Function(d) d.FullFileName.EndsWith("Plate.idw"))
    End Sub

    <Fact>
    Public Sub WithoutADocumentAsksForAnAssembly()
        ' Closing everything leaves the tool no active document.
        For Each document As Inventor.Document In App.Documents
            document.Close(True)
        Next
        ' With no handlers, the run must produce exactly one message.
        Assert.Contains("valid Assembly document", Dialogs.Answer(Sub() ModuleBOM.Main(App)).Single())
    End Sub

    <Fact>
    Public Sub AnEmptyProjectNumberStopsTheRun()
        Dim said = Run("")
        ' The third message reports the missing number. No output folder is created and no
        ' quantity property is written.
        Assert.Contains("must have a Project Number", said(2))
        Assert.False(Directory.Exists(PdfFolder))
        Assert.Null(Saved("Pin.ipt", "Inventor User Defined Properties", "BOMQty"))
    End Sub

    <Fact>
    Public Sub NumbersRowsUnderASubAssemblyFromItsOwnBom()
        ' The nesting is Top, then Plate and Sub; Sub holds two pins and Inner; Inner holds Bush.
        ' Top and Inner give no occurrence lists.
        Write("Bush.ipt", "{ ""PropertySets"": { ""Design Tracking Properties"": { ""Part Number"": ""BU-3"" } } }")
        Write("Inner.iam", "{ ""References"": [ ""Bush.ipt"" ] }")
        Write("Sub.iam", "{ ""References"": [ ""Pin.ipt"", ""Inner.iam"" ], ""Occurrences"": [ { ""Name"": ""Pin:1"", ""File"": ""Pin.ipt"" }, " &
              "{ ""Name"": ""Pin:2"", ""File"": ""Pin.ipt"" }, { ""Name"": ""Inner:1"", ""File"": ""Inner.iam"" } ] }")
        Write("Top.iam", "{ ""References"": [ ""Plate.ipt"", ""Sub.iam"" ] }")
        App.Documents.Open(Path.Combine(_folder, "Top.iam"))
        ' With PDF creation off, the BOM workbook is still written into "Top PDF".
        Run("P-7", createPdf:=False)
        Using workbook As New ClosedXML.Excel.XLWorkbook(Path.Combine(_folder, "Top PDF", "Top.xlsx"))
            ' Skip(1) drops the header row; columns 1 and 3 hold the item number and the part
            ' number.
            Dim rows = workbook.Worksheet(1).RowsUsed().Skip(1).Select(Function(r) r.Cell(1).GetString() & " " & r.Cell(3).GetString()).ToList()
            ' The sub-assembly's nested assembly takes "parent.own item"; its parts keep their own items.
            Assert.Equal({"1 PL-1", "2 Sub", "1 PN-2", "2.2 Inner", "1 BU-3"}, rows)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogSavesExportsAndImports()
        Dim exported = Path.Combine(_folder, "settings.xml")
        ' The main form opens the settings dialog. The export button's save dialog is answered by
        ' ChooseFile, and OK then saves.
        Dialogs.Answer(Sub() ModuleBOM.Main(App),
            Sub(form) Dialogs.Find(Of Button)(form, "btnConfig").PerformClick(),
            Sub(config)
                Dialogs.Find(Of TextBox)(config, "txtBOMQtyPropName").Text = "Qty"
                Dialogs.Find(Of TabControl)(config, "TabControl1").SelectedTab = Dialogs.Find(Of TabPage)(config, "TabPage5")
                Dialogs.Find(Of CheckBox)(config, "cbx_struturing_folders").Checked = True
                Dialogs.Find(Of TextBox)(config, "txtAllowName").Text = "Acme"
                Dialogs.Find(Of Button)(config, "btnAddAllowName").PerformClick()
                Dialogs.Find(Of Button)(config, "btn_export_settings").PerformClick()
                Dialogs.Find(Of Button)(config, "btnOK").PerformClick()
            End Sub,
            Sub(save) ChooseFile(save, exported, "Save"))
        Assert.Equal({"Acme"}, Settings.AllowFolderNames.Cast(Of String)())
        ' Reload proves the values were saved to disk and not only held in memory.
        Settings.Reload()
        Assert.Equal("Qty", Settings.BOMQtyPropName)
        ' SettingsManager writes a list setting as one Item element per entry.
        Assert.Contains("<Item>Acme</Item>", File.ReadAllText(exported))

        ' After the reset the default quantity name returns, so the values seen next can only come
        ' from the import.
        Settings.Reset()
        Assert.Equal("BOMQty", Settings.BOMQtyPropName)
        Dim shown As String = Nothing
        Dialogs.Answer(Sub() ModuleBOM.Main(App),
            Sub(form) Dialogs.Find(Of Button)(form, "btnConfig").PerformClick(),
            Sub(config)
                Dialogs.Find(Of Button)(config, "btn_import_settings").PerformClick()
                ' The box is read after the import, showing that the dialog refreshed its
                ' controls.
                shown = Dialogs.Find(Of TextBox)(config, "txtBOMQtyPropName").Text
            End Sub,
            Sub(open) ChooseFile(open, exported, "Open"))
        Assert.Equal("Qty", shown)
        Assert.Equal({"Acme"}, Settings.AllowFolderNames.Cast(Of String)())
        ' Reload still shows the imported values, because ImportSettings saved them.
        Settings.Reload()
        Assert.Equal("Qty", Settings.BOMQtyPropName)
        ' The colours are compared by ARGB value, because Color equality also compares names and a
        ' named colour differs from an unnamed one with the same value.
        Assert.Equal(System.Drawing.Color.Purple.ToArgb(), Settings.WatermarkColor.ToArgb())
    End Sub

    ''' <summary>Types the file's path into a file dialog and confirms it.</summary>
    Private Shared Sub ChooseFile(dialog As Form, file As String, button As String)
        Dim boxes As Func(Of Control, IEnumerable(Of ComboBox)) = Nothing
        ' The delegate is declared as Nothing first so the lambda can call itself; it collects
        ' combo boxes at every depth of the control tree.
        boxes = Function(c) c.Controls.OfType(Of ComboBox)().Concat(c.Controls.Cast(Of Control)().SelectMany(boxes))
        ' The path is typed into the first editable combo box before the button is pressed.
        boxes(dialog).First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = file
        Dialogs.Press(dialog, button)
    End Sub

    <Fact>
    Public Sub DocumentationPdfsShipWithThePart()
        ' The documentation PDFs are expected in a Resources folder next to the tool's assembly,
        ' each as a single page that mentions "BOM to PDF".
        Dim folder = Path.Combine(Path.GetDirectoryName(GetType(ModuleBOM).Assembly.Location), "Resources")
        For Each name In {"LANTEBEX BOM to PDF Outline.pdf", "LANTEBEX BOM to PDF Instructions.pdf"}
            Assert.Contains("BOM to PDF", Text(Path.Combine(folder, name)).Single())
        Next
    End Sub
End Class
