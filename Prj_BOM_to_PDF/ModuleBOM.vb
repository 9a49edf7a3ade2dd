''' <summary>
''' Runs a batch job over the active Inventor assembly. For each referenced document it can write
''' the occurrence count into a custom quantity property, mark whether a drawing exists, and publish
''' that drawing to a watermarked PDF. It then exports the structured BOM and merges the PDFs. Main
''' prepares PDFsharp, reads settings and shows Form1 only for an open assembly; BOMQtyUpdate calls
''' the other routines. State passes through module-level fields: PDFFolderName and lstSubfolders
''' are filled during the document loop and read by PublishPDF, BOMExport and PDFMerge, while
''' activeCompQty and descAssyProject feed the watermark text, so within each document the quantity
''' step must run before the PDF step.
''' </summary>
Public Module ModuleBOM

    Public _InvApplication As Inventor.Application
    Public invApp As Inventor.Application
    Public oForm As New Form1
    Public InventorVersion As Integer
    Public oDocCount As String
    Public designTrackPropSet As Inventor.PropertySet

    ''' <summary>
    ''' Its Value becomes each document's Project property and part of the watermark text; both uses
    ''' dereference it, so it must be assigned before BOMQtyUpdate or PDFWatermark runs.
    ''' </summary>
    Public descAssyProject As Inventor.Property
    Public oDocName As String
    Public PDFFolderName As String
    Public PDFMergeFName As String
    ''' <summary>
    ''' Returns the property's value as text, or "[Not Set]" when the lookup or ToString fails
    ''' (missing property or Nothing value), so callers never receive an empty string for a missing
    ''' property.
    ''' </summary>
    Public Function GetPropertyValue(propSet As Inventor.PropertySet, propName As String) As String
        Try
            Return propSet.Item(propName).Value.ToString
        Catch
            Return "[Not Set]"
        End Try
    End Function


    Public readBOMPath As String
    Public readPDFColor As String
    Public readPDFLineweight As String
    Public readResolution As String
    Public readBOMQtyProp As String
    Public readBOMHasDWGProp As String
    ''' <summary>
    ''' Quantity printed in the watermark; it is set per document before that document's PDF is
    ''' published and keeps its last value when the quantity step is skipped.
    ''' </summary>
    Public activeCompQty As String

    ''' <summary>
    ''' When True, FindDrawingFile looks only beside the model file; otherwise it asks the active
    ''' design project to resolve the drawing name.
    ''' </summary>
    Public DrawingQuickSearch As Boolean

    ''' <summary>
    ''' Maps each grouping subfolder name to its full path under PDFFolderName; PublishPDF fills it
    ''' without duplicates and BOMExport's caller merges each entry separately.
    ''' </summary>
    Public lstSubfolders As Dictionary(Of String, String)
    Public allowValues As List(Of String)

    Sub Main(app As Inventor.Application)
        Dim aDoc As Inventor.Document

        ' Makes legacy code-page encodings available, which .NET Core and later do not register by
        ' default.
        System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)
        ' PDFsharp needs a font resolver before PDFWatermark can create an XFont; one is installed
        ' only when none is set, so later runs keep the first.
        If PdfSharp.Fonts.GlobalFontSettings.FontResolver Is Nothing Then PdfSharp.Fonts.GlobalFontSettings.FontResolver = New SystemFontResolver()

        AppSettingsRead()

        Try
            invApp = app
        Catch
            MsgBox("Inventor must be running with an open assembly.")
            Exit Sub
        End Try

        aDoc = invApp.ActiveDocument

        ' Only an assembly proceeds, because BOMQtyUpdate casts the active document to
        ' AssemblyDocument.
        If aDoc IsNot Nothing AndAlso aDoc.DocumentType = Inventor.DocumentTypeEnum.kAssemblyDocumentObject Then
            oForm.ShowDialog()
        Else
            MsgBox("You must have a valid Assembly document open before using this code!")
        End If
    End Sub

    ''' <summary>
    ''' Loops over every document referenced at any level of the active assembly, then handles the
    ''' top assembly's own drawing, exports the BOM and optionally merges the PDFs. The ask flags
    ''' select the steps; with askCreatePDF False no PDFs are produced and the merge is skipped even
    ''' if askMergePDF is True.
    ''' </summary>
    Public Sub BOMQtyUpdate(ByRef askBOMUpdate As Boolean, askCreatePDF As Boolean, askMergePDF As Boolean, askChildBOMUpdate As Boolean)
        Dim oAsmDoc As Inventor.Document, RefDoc As Inventor.Document
        oAsmDoc = invApp.ActiveDocument
        oDocName = oAsmDoc.DisplayName

        allowValues = New List(Of String)
        ' The allow list only matters when StructuringFolders is on; an empty list means grouped
        ' documents get no PDF, while ungrouped ones still do.
        If Not My.Settings.AllowFolderNames Is Nothing AndAlso My.Settings.AllowFolderNames.Count > 0 Then
            For Each Value As String In My.Settings.AllowFolderNames
                allowValues.Add(Value)
            Next
        End If

        If InventorVersion > 21 Then
            ' Lets library documents have their properties written during the run; it is switched
            ' back off at the end of this method.
            invApp._LibraryDocumentModifiable = True
        End If
        oDocCount = oAsmDoc.AllReferencedDocuments.Count
        oForm.ProgressBar1.Refresh()
        oForm.ProgressBar1.ResetText()
        oForm.LblProgressBar.Visible = True
        oForm.LblProgressBar.Text = "BOM to PDF in Progress......"
        oForm.ProgressBar1.Visible = True
        oForm.ProgressBar1.Minimum = 0
        ' oDocCount holds the count as text and is converted here, so one step per referenced
        ' document fills the bar exactly.
        oForm.ProgressBar1.Maximum = oDocCount
        oForm.ProgressBar1.Step = 1

        If askChildBOMUpdate Then
            UpdateBomItemNumbersUpdated()
        End If

        Dim propertyName As String = My.Settings.GroupingProperty
        lstSubfolders = New Dictionary(Of String, String)

        For Each RefDoc In oAsmDoc.AllReferencedDocuments

            oForm.ProgressBar1.PerformStep

            ' Both values come from the top assembly, not RefDoc, so every iteration computes the
            ' same folder; BOMExport and the merges rely on PDFFolderName, which is assigned only
            ' inside this loop.
            Dim oCurrentFolder As String = System.IO.Path.GetDirectoryName(oAsmDoc.FullFileName)
            Dim oAssyName As String = System.IO.Path.GetFileNameWithoutExtension(oAsmDoc.FullFileName)

            'Setup PDF Output Foldername
            PDFFolderName = oCurrentFolder & "\" & oAssyName & " PDF"
            PDFMergeFName = PDFFolderName & "\" & oAssyName & " Complete"

            'make the directory for this assembly
            If System.IO.Directory.Exists(PDFFolderName) = False Then
                System.IO.Directory.CreateDirectory(PDFFolderName)
            End If

            'get all occurrences of this document. (Doc is part/Subassembly, Occurrences is the specific instances in the subject document
            Dim oOccCol = CType(oAsmDoc, Inventor.AssemblyDocument).ComponentDefinition.Occurrences.AllReferencedOccurrences(RefDoc)

            'BOM Qty
            'get the prop set and qty property from the RefDoc

            Dim RefDocPropSet As Inventor.PropertySet = RefDoc.PropertySets.Item("Inventor User Defined Properties")
            If askBOMUpdate Then
                Dim BOMQtyProp As Inventor.Property

                ' A missing quantity property makes the lookup throw; it is then created with 0
                ' and fetched again so the update below always has a property.
                Try
                    BOMQtyProp = RefDocPropSet.Item(My.Settings.BOMQtyPropName)
                Catch
                    UpdateCustomiProperty(RefDoc, My.Settings.BOMQtyPropName, 0)
                    BOMQtyProp = RefDocPropSet.Item(My.Settings.BOMQtyPropName)
                End Try

                Try
                    'set the value of the qty property to equal the occurrence count for the CURRENT Referenced Document
                    If oOccCol.Count <> BOMQtyProp.Value Then
                        BOMQtyProp.Value = oOccCol.Count
                    End If
                Catch
                End Try
                activeCompQty = oOccCol.Count
                ' The assembly's Project value is pushed into every referenced document, so the
                ' watermark and the documents agree.
                RefDoc.PropertySets("Design Tracking Properties").Item("Project").Value = descAssyProject.Value

            End If

            If askCreatePDF Then
                Dim DwgPresence As String = FindDrawingFile(RefDoc)

                ' In quick-search mode FindDrawingFile can return Nothing; VB string comparison
                ' treats Nothing as equal to "", so that case also lands in the no-drawing branch.
                If DwgPresence <> "" Then
                    UpdateCustomiProperty(RefDoc, readBOMHasDWGProp, "1")
                    ' With grouping on, a value in the allow list goes to that subfolder, an empty
                    ' value goes to the top folder, and any other value (including "[Not Set]"
                    ' from a missing property) produces no PDF. Example: value "Parts" in the list
                    ' gives "<Assy> PDF\Parts".
                    If My.Settings.StructuringFolders Then
                        Dim tempFolder As String = GetPropertyValue(RefDoc.PropertySets("Design Tracking Properties"), propertyName)
                        If allowValues.Contains(tempFolder) Then
                            PublishPDF(DwgPresence, tempFolder)
                        End If
                        If tempFolder = String.Empty Then
                            PublishPDF(DwgPresence, String.Empty)
                        End If
                    Else
                        PublishPDF(DwgPresence, String.Empty)
                    End If
                Else
                    UpdateCustomiProperty(RefDoc, readBOMHasDWGProp, "0")
                End If
            End If
        Next


        ' The top assembly is published after its components and, unlike them, into whatever
        ' folder its grouping value names, without the allow-list check.
        If askCreatePDF Then
            Dim DwgPresence As String = FindDrawingFile(oAsmDoc)
            If DwgPresence <> "" Then
                ' The top-level assembly is one of itself.
                activeCompQty = 1
                If My.Settings.StructuringFolders Then
                    Dim tempFolder As String = GetPropertyValue(oAsmDoc.PropertySets("Design Tracking Properties"), propertyName)
                    PublishPDF(DwgPresence, tempFolder)
                Else
                    PublishPDF(DwgPresence, String.Empty)
                End If
            End If
        End If

        ' Runs after the loop so the export lands in the PDF folder that the loop created.
        BOMExport()

        If askCreatePDF And askMergePDF Then

            PDFMerge(PDFFolderName, PDFMergeFName)

            ' Each subfolder is merged into its own "<name>_complete.pdf" inside that subfolder,
            ' e.g. "...\Parts\Parts_complete.pdf".
            For Each kvp As KeyValuePair(Of String, String) In lstSubfolders
                Dim tmpFolder1 As String = kvp.Value
                Dim tmpFolder2 As String = kvp.Value & "\" & kvp.Key & "_complete"
                PDFMerge(tmpFolder1, tmpFolder2)
            Next
        End If

        oForm.LblProgressBar.Text = "BOM Quantity Update Completed."
        oForm.ProgressBar1.Value = 0
        oForm.BtnCancel.Text = "Close"

        If InventorVersion > 21 Then
            invApp._LibraryDocumentModifiable = False
        End If

    End Sub

    ''' <summary>
    ''' Exports the active assembly's structured BOM, sorted by item, to
    ''' "&lt;PDFFolderName&gt;\&lt;assembly name&gt;.&lt;extension&gt;", using the configured
    ''' customization file or the bundled default.
    ''' </summary>
    Public Sub BOMExport()
        Dim oAsmDoc As Inventor._Document
        oAsmDoc = invApp.ActiveDocument

        Dim oCurrentFolder As String = System.IO.Path.GetDirectoryName(oAsmDoc.FullFileName)
        Dim oAssyName As String = System.IO.Path.GetFileNameWithoutExtension(oAsmDoc.FullFileName)


        ' The Master level of detail is activated first so the BOM reflects the full assembly.
        CType(oAsmDoc.ComponentDefinition, Inventor.AssemblyComponentDefinition).RepresentationsManager.LevelOfDetailRepresentations.Item("Master").Activate(False)

        ' Get the BOM object.
        Dim oBOM As Inventor.BOM = oAsmDoc.ComponentDefinition.BOM

        ' If the configured customization cannot be imported, the default XML in the Resources
        ' folder beside the program is tried; if both fail, no BOM is exported.
        Try
            oBOM.ImportBOMCustomization(My.Settings.BOMPath)
        Catch
            Try
                oBOM.ImportBOMCustomization(My.Application.Info.DirectoryPath & "\Resources\LANTEBEX_BOM_Default.xml")
            Catch
                MsgBox("The Default Template file could not be found. The program will exit.")
                Exit Sub
            End Try
        End Try

        oBOM.StructuredViewEnabled = True
        oBOM.StructuredViewFirstLevelOnly = False

        Dim oSrtBOMView As Inventor.BOMView
        oSrtBOMView = oBOM.BOMViews.Item("Structured")

        Try
            ' Sorts by the "Item" column ascending; a failed sort is ignored and the export
            ' continues unsorted.
            oSrtBOMView.Sort("Item", True, "", True, "", True)
        Catch
        End Try



        Try
            ' "xlsx" and "xls" both use the Excel format and "csv" the comma-delimited text
            ' format; any other extension matches no case and exports nothing without a message.
            Select Case My.Settings.BOMExportExtension
                Case "xlsx"
                    oSrtBOMView.Export((PDFFolderName & "\" & oAssyName & "." & My.Settings.BOMExportExtension), Inventor.FileFormatEnum.kMicrosoftExcelFormat)
                Case "xls"
                    oSrtBOMView.Export((PDFFolderName & "\" & oAssyName & "." & My.Settings.BOMExportExtension), Inventor.FileFormatEnum.kMicrosoftExcelFormat)
                Case "csv"
                    oSrtBOMView.Export((PDFFolderName & "\" & oAssyName & "." & My.Settings.BOMExportExtension), Inventor.FileFormatEnum.kTextFileCommaDelimitedFormat)
            End Select
        Catch
            MsgBox("The Automation prgram was unable to export BOM to desired format. If Excel format is selected, make sure MS Excel is installed.")
            Exit Sub

        End Try

    End Sub


    ''' <summary>
    ''' Writes PropertyValue into the named user-defined property, creating the property when the
    ''' lookup throws because it does not exist.
    ''' </summary>
    Private Sub UpdateCustomiProperty(ByRef Doc As Inventor.Document, ByRef PropertyName As String, ByRef PropertyValue As Object)
        Dim PropSet As Inventor.PropertySet
        PropSet = Doc.PropertySets.Item("Inventor User Defined Properties")

        Dim myCustom As Inventor.Property
        Dim exists As Boolean = True

        Try
            myCustom = PropSet.Item(PropertyName)
        Catch e As Exception
            exists = False
        End Try

        If exists = False Then
            ' Add the property.
            myCustom = PropSet.Add(PropertyValue, PropertyName)
        Else
            myCustom.Value = PropertyValue
        End If


    End Sub
    ''' <summary>
    ''' Returns the full path of the drawing whose name matches the model, preferring .idw over
    ''' .dwg, or an empty result when none is found. Example: "C:\Work\Bracket.ipt" in quick mode
    ''' checks "C:\Work\Bracket.idw", then "C:\Work\Bracket.dwg".
    ''' </summary>
    Private Function FindDrawingFile(PartOrAssemblyDoc As Inventor.Document)
        Dim DrawingFName As String
        Dim rtnDwgName As String
        Dim ProjectFolder As String
        Dim RefFNameNoExt As String

        DrawingFName = PartOrAssemblyDoc.FullFileName
        ' NOW DO NEXT OF SHEET DRAWINGS (.DWGs)
        ProjectFolder = System.IO.Path.GetDirectoryName(DrawingFName)
        RefFNameNoExt = System.IO.Path.GetFileNameWithoutExtension(DrawingFName)

        If DrawingQuickSearch Then

            If My.Computer.FileSystem.FileExists(ProjectFolder & "\" & RefFNameNoExt & ".idw") Then
                rtnDwgName = ProjectFolder & "\" & RefFNameNoExt & ".idw"
            ElseIf My.Computer.FileSystem.FileExists(ProjectFolder & "\" & RefFNameNoExt & ".dwg") Then
                rtnDwgName = ProjectFolder & "\" & RefFNameNoExt & ".dwg"
            End If
        Else
            Dim DwgFNamePath As String

            ' ResolveFile searches from the model's folder through the active design project's
            ' paths; an empty result means not found and triggers the .dwg attempt.
            DwgFNamePath = invApp.DesignProjectManager.ResolveFile(ProjectFolder, RefFNameNoExt & ".idw")

            If DwgFNamePath = "" Then
                DwgFNamePath = invApp.DesignProjectManager.ResolveFile(ProjectFolder, RefFNameNoExt & ".dwg")
                If DwgFNamePath <> "" Then
                    rtnDwgName = DwgFNamePath
                Else
                    rtnDwgName = ""
                End If

            Else
                rtnDwgName = DwgFNamePath
            End If
        End If

        Return rtnDwgName

    End Function

    ''' <summary>
    ''' Opens the drawing without a window, translates it to PDF in PDFFolderName or a subfolder of
    ''' it, closes the drawing without saving and then stamps the watermark on the written file.
    ''' </summary>
    Public Sub PublishPDF(ByRef DrawingFName As String, ByRef PDFsubFolderName As String)


        Dim oDoc As Inventor.Document
        oDoc = invApp.Documents.Open(DrawingFName, False)

        Dim PDFAddIn As Inventor.TranslatorAddIn
        ' The translator add-in is looked up by its fixed class id; every PDF option and the save
        ' below go through it.
        PDFAddIn = invApp.ApplicationAddIns.ItemById("{0AC6FD96-2F4D-42CE-8BE0-8AEA580399E4}")

        Dim oContext As Inventor.TranslationContext
        oContext = invApp.TransientObjects.CreateTranslationContext
        oContext.Type = Inventor.IOMechanismEnum.kFileBrowseIOMechanism

        Dim oOptions As Inventor.NameValueMap
        oOptions = invApp.TransientObjects.CreateNameValueMap

        Dim oDataMedium As Inventor.DataMedium
        oDataMedium = invApp.TransientObjects.CreateDataMedium

        ' Options are only filled when the add-in reports that it accepts options for this
        ' document; otherwise the translation uses its defaults.
        If PDFAddIn.HasSaveCopyAsOptions(oDoc, oContext, oOptions) Then
            ' Set the user defined options. These can be set to
            ' change how your data will be exported.
            oOptions.Value("All_Color_AS_Black") = My.Settings.PDFAllColorsAsBlack
            oOptions.Value("Remove_Line_Weights") = My.Settings.PDFLineweight
            oOptions.Value("Vector_Resolution") = My.Settings.PDFVectorResolution
            oOptions.Value("Sheet_Range") = Inventor.PrintRangeEnum.kPrintAllSheets
        End If

        Dim PDFFName As String
        Dim assyPDFDirectory As String = String.Empty


        If String.IsNullOrEmpty(PDFsubFolderName) Then
            assyPDFDirectory = PDFFolderName
        Else
            'make the fodler into the assembly Parts folder
            assyPDFDirectory = PDFFolderName & "\" & PDFsubFolderName
            ' Registering the subfolder here is what makes BOMQtyUpdate merge it later; a name
            ' seen before is not added again.
            If Not lstSubfolders.ContainsKey(PDFsubFolderName) Then
                lstSubfolders.Add(PDFsubFolderName, assyPDFDirectory)
            End If
        End If


        If System.IO.Directory.Exists(assyPDFDirectory) = False Then
            System.IO.Directory.CreateDirectory(assyPDFDirectory)
        End If

        ' The PDF takes the drawing's base name. Example: drawing "C:\Work\Bracket.idw" with
        ' subfolder "Parts" and PDFFolderName "C:\Work\Top PDF" gives "C:\Work\Top
        ' PDF\Parts\Bracket.pdf".
        PDFFName = assyPDFDirectory & "\" & System.IO.Path.GetFileNameWithoutExtension(DrawingFName) & ".pdf"

        oDataMedium.FileName = PDFFName

        ' A failed translation stops the run, after the drawing is closed.
        Try
            PDFAddIn.SaveCopyAs(oDoc, oContext, oOptions, oDataMedium)
        Finally
            oDoc.Close(False)
        End Try
        ' Runs only after the translation succeeded, since an exception from SaveCopyAs leaves
        ' this method before this line.
        PDFWatermark(PDFFName, "123", "2")
    End Sub

    ''' <summary>
    ''' Copies the saved settings into the module's read* fields; readBOMHasDWGProp is the property
    ''' name BOMQtyUpdate writes "1" or "0" into.
    ''' </summary>
    Public Sub AppSettingsRead()
        Dim oAppReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader

        readBOMPath = My.Settings.BOMPath
        readPDFColor = My.Settings.PDFAllColorsAsBlack
        readPDFLineweight = My.Settings.PDFLineweight
        readResolution = My.Settings.PDFVectorResolution
        readBOMQtyProp = My.Settings.BOMQtyPropName
        readBOMHasDWGProp = My.Settings.BOMHasDWGProp
    End Sub


    ''MergePDF
    Public Sub PDFMerge(ByRef FolderName As String, ByRef assyName As String)
        ' FolderName is the folder to collect from; assyName is the output path without ".pdf".
        Dim oMergeSource As String = FolderName
        Dim oPDFDoc As String = assyName
        ' GetFiles is not recursive, so PDFs in subfolders are left out of this merge and are
        ' merged separately per subfolder.
        ' The merged file of an earlier run is left out.
        Dim MergeFile() As String = System.IO.Directory.GetFiles(oMergeSource, "*.pdf").Where(Function(f) Not String.Equals(f.Replace("\", "/"), (oPDFDoc & ".pdf").Replace("\", "/"), StringComparison.OrdinalIgnoreCase)).ToArray()

        ' An empty folder writes no merged file at all.
        If MergeFile.Count > 0 Then
            ' Merge
            Dim aPDF As PdfSharp.Pdf.PdfDocument
            Dim aNewlyCombinedDoc As New PdfSharp.Pdf.PdfDocument
            Dim oPdfPage As PdfSharp.Pdf.PdfPage
            Dim str As String

            ' Pages are appended in the order GetFiles returns, which .NET does not guarantee to
            ' be alphabetical.
            For Each str In MergeFile
                ' Open the aPDF document.
                aPDF = PdfSharp.Pdf.IO.PdfReader.Open(str, PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)

                ' Iterate pages
                Dim count As Integer = aPDF.PageCount
                For idx As Integer = 0 To count - 1

                    ' Get page from aPDF document
                    oPdfPage = aPDF.Pages(idx)

                    ' Add the page to the end of output document
                    aNewlyCombinedDoc.AddPage(oPdfPage)

                Next

            Next
            str = oPDFDoc & ".pdf"
            aNewlyCombinedDoc.Save(str)

        End If

    End Sub


    ''PDF Watermark Procedures
    Public Sub PDFWatermark(ByRef PDFName As String, ByRef PDFProject As String, PDFQty As String)
        ' The text is built once from descAssyProject and activeCompQty, so every page of the file
        ' carries the same text.
        Dim WatermarkPreText As String = ("Project: " + descAssyProject.Value + " - Project Qty: " + activeCompQty)
        ' Open an existing document for modification.
        Dim wm_size As Integer
        Dim xoffset As Integer
        Dim yoffset As Integer

        Dim validDwg As Boolean

        Dim output_file As PdfSharp.Pdf.PdfDocument = PdfSharp.Pdf.IO.PdfReader.Open(PDFName)

        ' PDFsharp stores the version as major times ten plus minor, so 14 is PDF 1.4, the first
        ' version with transparency, which the colour's alpha channel uses.
        If output_file.Version < 14 Then output_file.Version = 14

        For i As Integer = 0 To output_file.Pages.Count - 1
            Dim item As PdfSharp.Pdf.PdfPage = output_file.Pages(i)

            Dim dwg_height As Double = item.Height
            Dim dwg_width As Double = item.Width
            validDwg = True

            ' The page height in inches is matched as text, so only exact values hit a case.
            ' Example: a letter sheet in landscape is 612 points high, 8.5 inches, and takes the
            ' A-size settings; 8.50001 would fall to Case Else.
            Dim dwginfo As String = item.Height.Inch.ToString
            Select Case dwginfo
                Case "8.5"
                    wm_size = My.Settings.ASizeWMSize
                    xoffset = My.Settings.ASizeXOffset
                    yoffset = My.Settings.ASizeYOffset

                Case "11"
                    wm_size = My.Settings.BSizeWMSize
                    xoffset = My.Settings.BSizeXOffset
                    yoffset = My.Settings.BSizeYOffset

                Case "17"
                    wm_size = My.Settings.CSizeWMSize
                    xoffset = My.Settings.CSizeXOffset
                    yoffset = My.Settings.CSizeYOffset
                Case "22"
                    wm_size = My.Settings.DSizeWMSize
                    xoffset = My.Settings.DSizeXOffset
                    yoffset = My.Settings.DSizeYOffset
                Case "34"
                    wm_size = My.Settings.ESizeWMSize
                    xoffset = My.Settings.ESizeXOffset
                    yoffset = My.Settings.ESizeYOffset
                Case "28"
                    wm_size = My.Settings.FSizeWMSize
                    xoffset = My.Settings.FSizeXOffset
                    yoffset = My.Settings.FSizeYOffset
                Case My.Settings.CustomSizeInchHeight
                    wm_size = My.Settings.CustomSizeInchWMSize
                    xoffset = My.Settings.CustomSizeInchXOffset
                    yoffset = My.Settings.CustomSizeInchYOffset
                Case Else
                    validDwg = False
            End Select

            If validDwg = False Then
                ' The millimetre height is rounded: a page stored as 419.99994 mm is an A2 sheet and
                ' a 210 mm page an A4 sheet.
                Select Case Math.Round(item.Height.Millimeter)
                    Case "210"
                        wm_size = My.Settings.A4WMSize
                        xoffset = My.Settings.A4XOffset
                        yoffset = My.Settings.A4YOffset
                    Case "297"
                        wm_size = My.Settings.A3WMSize
                        xoffset = My.Settings.A3XOffset
                        yoffset = My.Settings.A3YOffset
                    Case "420"
                        wm_size = My.Settings.A2WMSize
                        xoffset = My.Settings.A2XOffset
                        yoffset = My.Settings.A2YOffset
                    Case "594"
                        wm_size = My.Settings.A1WMSize
                        xoffset = My.Settings.A1XOffset
                        yoffset = My.Settings.A1YOffset
                    Case "841"
                        wm_size = My.Settings.A0WMSize
                        xoffset = My.Settings.A0XOffset
                        yoffset = My.Settings.A0YOffset
                    Case My.Settings.CustomSizeMMHeight
                        wm_size = My.Settings.CustomSizeMMWMSize
                        xoffset = My.Settings.CustomSizeMMXOffset
                        yoffset = My.Settings.CustomSizeMMYOffset
                    Case Else
                        validDwg = False
                End Select
            End If

            ' wm_size is not reset between pages, so it is still zero only when no page so far
            ' matched a size with a non-zero setting; then fixed defaults are used and a message
            ' is shown.
            If wm_size = 0 Then
                wm_size = 35
                xoffset = 50
                yoffset = 50
                MsgBox("Non Standard")
            End If

            ' Add a watermark text.
            Try
                Dim font_options As New PdfSharp.Drawing.XPdfFontOptions(PdfSharp.Pdf.PdfFontEncoding.Unicode)

                Dim font As New PdfSharp.Drawing.XFont(My.Settings.WatermarkFont, wm_size, PdfSharp.Drawing.XFontStyleEx.BoldItalic, font_options)

                ' Create a graphical object for the page.
                Using gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(item, PdfSharp.Drawing.XGraphicsPdfPageOptions.Prepend)
                    Dim sizeTest = gfx.MeasureString(WatermarkPreText, font)
                    ' Create a string format.
                    Dim format As New PdfSharp.Drawing.XStringFormat()
                    ' A WatermarkLocation that matches no case leaves x1 and y1 at 0 with default
                    ' alignment, placing the text at the top-left corner.
                    Dim x1, y1 As Integer
                    Select Case My.Settings.WatermarkLocation
                        Case "TopLeft"
                            x1 = 0 + xoffset
                            y1 = 0 + yoffset
                            format.Alignment = PdfSharp.Drawing.XStringAlignment.Near
                        Case "BottomLeft"
                            x1 = 0 + xoffset
                            ' Bottom placements subtract 1.5 times the font size so the line's
                            ' height fits above the offset. Example: height 612, size 35, offset
                            ' 50 gives 612 - 52.5 - 50 = 509.5, which Integer rounds to 510.
                            y1 = dwg_height - wm_size * 1.5 - yoffset
                            format.Alignment = PdfSharp.Drawing.XStringAlignment.Near
                        Case "TopRight"
                            ' The right edge minus the offset is the anchor, and Far alignment
                            ' makes the text end there.
                            x1 = dwg_width - xoffset
                            y1 = 0 + yoffset
                            format.Alignment = PdfSharp.Drawing.XStringAlignment.Far
                        Case "BottomRight"
                            x1 = dwg_width - xoffset
                            y1 = dwg_height - wm_size * 1.5 - yoffset
                            format.Alignment = PdfSharp.Drawing.XStringAlignment.Far
                        Case "Center"
                            x1 = dwg_width / 2
                            y1 = dwg_height / 2
                            format.Alignment = PdfSharp.Drawing.XStringAlignment.Center
                    End Select
                    ' Near line alignment makes y1 the top of the text in every case.
                    format.LineAlignment = PdfSharp.Drawing.XLineAlignment.Near

                    ' Specify brush
                    Dim brush As PdfSharp.Drawing.XBrush = New PdfSharp.Drawing.XSolidBrush(PdfSharp.Drawing.XColor.FromArgb(My.Settings.WatermarkColor.A, My.Settings.WatermarkColor.R, My.Settings.WatermarkColor.G, My.Settings.WatermarkColor.B))

                    ' Draw the text.
                    gfx.DrawString(WatermarkPreText, font, brush, New PdfSharp.Drawing.XPoint(x1, y1), format)
                End Using

            Catch ex As Exception
                ' Any drawing error leaves the method before the Save below, so the file keeps its
                ' unwatermarked content.
                Throw ex
            End Try

        Next

        ' Save the document.
        output_file.Save(PDFName)
    End Sub

    ''' <summary>
    ''' Renumbers the structured BOM rows below each top-level subassembly using the item numbers
    ''' from that subassembly's own BOM. It activates the Master level of detail and enables all
    ''' structured levels first.
    ''' </summary>
    Public Sub UpdateBomItemNumbersUpdated()

        Dim oDoc As Inventor.Document
        oDoc = invApp.ActiveDocument

        'Activeate Master LOD for Assy
        CType(oDoc.ComponentDefinition.RepresentationsManager.LevelOfDetailRepresentations.Item("Master"), Inventor.LevelOfDetailRepresentation).Activate(True)

        'Create/enable BOM and get the BOMView
        Dim oBOM As Inventor.BOM = oDoc.ComponentDefinition.BOM
        oBOM.StructuredViewEnabled = True
        oBOM.StructuredViewFirstLevelOnly = False

        For Each bomRow As Inventor.BOMRow In oBOM.BOMViews.Item("Structured").BOMRows
            If Not bomRow.ChildRows Is Nothing Then
                ' The subassembly's own BOM is the numbering source; its structured view must be
                ' enabled before the view can be read.
                Dim oChildBOM As Inventor.BOM = bomRow.ComponentDefinitions(1).BOM : oChildBOM.StructuredViewEnabled = True : oChildBOM.StructuredViewFirstLevelOnly = False
                Dim oChildBomView As Inventor.BOMView = oChildBOM.BOMViews.Item("Structured")
                'Repackage Child BOM

                IterateThruRowsChildUpdated(bomRow.ChildRows, oChildBomView)
            End If
        Next

    End Sub

    ''' <summary>
    ''' For each row, finds the row in the subassembly's own view that has the same component
    ''' definition and copies its numbering. Every row is expected to have a match, since otherwise
    ''' ix ends one past the last row.
    ''' </summary>
    Public Sub IterateThruRowsChildUpdated(oBOMRows As Inventor.BOMRowsEnumerator, oChildBOMViews As Inventor.BOMView)

        For Each bomRow As Inventor.BOMRow In oBOMRows
            Dim ix As Integer
            For ix = 1 To oChildBOMViews.BOMRows.Count
                If bomRow.ComponentDefinitions(1) Is oChildBOMViews.BOMRows.Item(ix).ComponentDefinitions(1) Then
                    Exit For
                End If
            Next

            If Not bomRow.ChildRows Is Nothing Then
                ' Nested subassemblies get the parent row's number plus their own. Example: parent
                ' "2" and own item "3" give "2.3", and the recursion then numbers that
                ' subassembly's rows from its own BOM.
                bomRow.ItemNumber = bomRow.Parent.ItemNumber + "." + oChildBOMViews.BOMRows.Item(ix).ItemNumber
                Dim oChildBOM As Inventor.BOM = bomRow.ComponentDefinitions(1).BOM : oChildBOM.StructuredViewEnabled = True : oChildBOM.StructuredViewFirstLevelOnly = False
                Dim oChildBomView As Inventor.BOMView = oChildBOM.BOMViews.Item("Structured")
                Call IterateThruRowsChildUpdated(bomRow.ChildRows, oChildBomView)

            Else
                ' Leaf rows take the item number from the subassembly's own BOM unchanged, without
                ' the parent prefix.
                bomRow.ItemNumber = oChildBOMViews.BOMRows.Item(ix).ItemNumber
            End If

        Next

    End Sub

End Module
