/*
 * Batch-builds Inventor drawings from part (.ipt) and assembly (.iam) files. GenerateDrawingsBatch
 * expands the input paths, opens each model, and either adds one sheet per model to a shared
 * drawing or creates a new drawing per model from the template. GenerateDrawing then places a
 * centred base view, adds the selected projected views, rescales and re-centres them, and adds a
 * parts list, balloons and retrieved dimensions. In per-model mode GenerateDrawing saves and
 * closes each drawing itself; in single-drawing mode the batch method saves and closes the shared
 * document once the loop ends. Every step writes to a log file that is truncated when the instance
 * is built.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Inventor;
using Microsoft.VisualBasic;
using Prj_Batch_Drawing_Generator.dtos;
using File = System.IO.File;
using Path = System.IO.Path;

namespace Prj_Batch_Drawing_Generator.Helpers
{
    /// <summary>
    /// Holds one Inventor session and one log path; every method that places views or documents
    /// works through that session's TransientGeometry and Documents collections.
    /// </summary>
    public class DrawingGeneratorV2
    {
        // Available scales
        private static readonly (double value, string sheetCode)[] EscalasNormalizadas = new (double, string)[]
        {
            (0.01, "1/100"),
            (0.02, "1/50"),
            (0.05, "1/20"),
            (0.1,  "1/10"),
            (0.2,  "1/5"),
            (0.5,  "1/2"),
            (1.0,  null),
            (2.0,  null),
            (5.0,  null),
            (10.0, null)
        };
        /// <summary>
        /// Source of documents, transient geometry, transient objects and transactions for all
        /// Inventor calls in this class.
        /// </summary>
        private readonly Inventor.Application _invApp;
        /// <summary>
        /// Set only in the constructor, to false.
        /// </summary>
        private readonly bool _useVault;
        /// <summary>
        /// Fixed at construction; InitializeLog, LogSuccess and LogError all write to this same
        /// path.
        /// </summary>
        private readonly string _logFilePath;

        /// <summary>
        /// A null logPath falls back to BatchDrawingGenerator.log in the user's Documents folder.
        /// </summary>
        public DrawingGeneratorV2(Inventor.Application inventorApp, string logPath = null)
        {
            _invApp = inventorApp;
            _useVault = false;
            _logFilePath = logPath ?? Path.Combine(
                System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments),
                "BatchDrawingGenerator.log");

            // Runs in the constructor, so each new instance overwrites any earlier log at the same
            // path, and construction throws if that path can't be written.
            InitializeLog();
        }

        /// <summary>
        /// Main method to generate drawings for multiple CAD files
        /// </summary>
        public List<string> GenerateDrawingsBatch(
            IEnumerable<string> sourcePaths,
            string templatePath,
            string outputDirectory,
            DrawingConfiguration config,
            IProgress<BatchProgress> progress = null)
        {
            // Receives an output path per model in per-model mode, or a single path at the end in
            // single-drawing mode; paths are added only after GenerateDrawing returns without
            // throwing.
            var generatedFiles = new List<string>();
            // ToList forces the lazy directory walk to run once here, so the total is known before
            // the first progress report and the folders aren't scanned twice.
            var filesToProcess = ResolveInputFiles(sourcePaths).ToList();
            int total = filesToProcess.Count;
            // Counts progress reports rather than drawings made, so skipped and failed models
            // still advance it.
            int processed = 0;

            // Variables for drawing document and template format
            DrawingDocument oneDrawingDoc = null;
            // Sheets of the shared document in single-drawing mode; in per-model mode it is
            // reassigned to each new document's sheets.
            Sheets singleSheets = null;
            // Starts at 1 so the first model reuses the template's first sheet; every later model
            // gets a sheet added from the captured format.
            int oneDocSheetIndex = 1;
            // Stays empty until a model reaches GetOutputPath, and that empty value is what tells
            // the final block that there is nothing to save.
            string oneDocOutputPath = string.Empty;
            SheetFormat oneDocSheetFormat = null;
            // Name under which the template's first sheet layout is stored as a reusable sheet
            // format inside the shared drawing.
            string tempFormatName = "__BatchTemplateFormat";

            // Create new document if needed
            if (config.oneDrawing)
            {
                // The template is opened as a new, invisible drawing that receives every model's
                // sheet in single-drawing mode.
                oneDrawingDoc = (DrawingDocument)_invApp.Documents.Add(
                    DocumentTypeEnum.kDrawingDocumentObject, templatePath, false);
                singleSheets = oneDrawingDoc.Sheets;
                int existingSheetCount = oneDrawingDoc.Sheets.Count;

                // Add initial sheet if none exist
                if (singleSheets.Count == 0)
                {
                    // Makes sure sheet 1 exists, because both the sheet format capture below and
                    // the first model's sheet reuse index it directly.
                    singleSheets.Add(
                        config.sheetSize,
                        config.PageOrientation,
                        "Sheet_1",
                        Type.Missing,
                        Type.Missing);
                }

                // Check if a SheetFormat with the desired name already exists
                for (int i = 1; i <= oneDrawingDoc.SheetFormats.Count; i++)
                {
                    // SheetFormats is 1-based; a case-insensitive match lets a template that
                    // already has this format reuse it instead of adding a duplicate.
                    SheetFormat existingFormat = oneDrawingDoc.SheetFormats[i];
                    if (string.Equals(existingFormat.Name, tempFormatName, StringComparison.OrdinalIgnoreCase))
                    {
                        oneDocSheetFormat = existingFormat;
                        break; // Found the desired SheetFormat
                    }
                }

                // If no SheetFormat found, create one using the first sheet as a template
                if (oneDocSheetFormat == null)
                {
                    // Captures sheet 1 before any view is placed on it, so every later sheet added
                    // from this format starts from the same template layout.
                    oneDocSheetFormat = oneDrawingDoc.SheetFormats.Add(singleSheets[1], tempFormatName);
                }
            }

            // Each model runs in its own try block, so a failure is logged and the loop moves on
            // to the next file.
            foreach (var sourcePath in filesToProcess)
            {
                try
                {
                    // Report progress
                    if (progress != null)
                    {
                        // processed is read before it is incremented, so with three files the
                        // reports show 0, 1 and 2 of 3, and the final report shows 3 of 3.
                        progress.Report(new BatchProgress(processed++, total,
                            $"Processing {Path.GetFileName(sourcePath)}"));
                    }

                    // Open the model document
                    using (var docHandler = new InventorDocumentHandler(_invApp, sourcePath))
                    {
                        // An unopened model is logged and skipped; the using block still disposes
                        // the handler on continue.
                        if (!docHandler.IsValid)
                        {
                            LogError($"Could not open {sourcePath}");
                            continue;
                        }

                        // Part files are dropped here unless includeParts is set; assemblies
                        // always continue.
                        if (!config.includeParts &&
                            docHandler.Doc.DocumentType == DocumentTypeEnum.kPartDocumentObject)
                        {
                            continue;
                        }

                        // Calculate output path
                        oneDocOutputPath = GetOutputPath(outputDirectory, docHandler.Doc, config);

                        // Handle sheet creation
                        Sheet sheet;
                        // oneDocOutputPath was just recomputed from this model, so in
                        // single-drawing mode the final save uses the name of the last model that
                        // got this far.
                        if (config.oneDrawing)
                        {
                            // The first model renames and resizes the existing sheet 1 instead of
                            // adding a sheet, so the drawing doesn't keep an empty leading sheet.
                            if (oneDocSheetIndex == 1)
                            {
                                sheet = singleSheets[1];
                                sheet.Size = config.sheetSize;
                                sheet.Orientation = config.PageOrientation;
                                // Sheet names use the model file name with its extension, for
                                // example "Sheet_Bracket.ipt".
                                sheet.Name = "Sheet_" + Path.GetFileName(sourcePath);
                            }
                            else
                            {
                                // Later models get a sheet built from the captured format, so they
                                // share the template content of sheet 1.
                                sheet = singleSheets.AddUsingSheetFormat(
                                    oneDocSheetFormat,
                                    Type.Missing,
                                    "",
                                    Type.Missing,
                                    Type.Missing,
                                    Type.Missing);
                                sheet.Name = "Sheet_" + Path.GetFileName(sourcePath);
                            }

                            // Incremented only after a sheet exists for this model, so a model
                            // skipped earlier doesn't use up the reuse of sheet 1.
                            oneDocSheetIndex++;
                        }
                        else
                        {
                            // Per-model mode opens the template again for every model;
                            // GenerateDrawing saves and closes this document.
                            oneDrawingDoc =
                                (DrawingDocument)_invApp.Documents.Add(
                                    DocumentTypeEnum.kDrawingDocumentObject, templatePath, false);
                            singleSheets = oneDrawingDoc.Sheets;
                            // Relies on the template having at least one sheet, because this
                            // branch adds none.
                            sheet = oneDrawingDoc.Sheets[1];
                            sheet.Size = config.sheetSize;
                            sheet.Orientation = config.PageOrientation;
                        }

                        // Create the drawing
                        GenerateDrawing(docHandler.Doc, templatePath, oneDocOutputPath, config, oneDrawingDoc,
                            sheet);
                        // In single-drawing mode the path is added once after the loop, not once
                        // per model.
                        if (!config.oneDrawing)
                        {
                            generatedFiles.Add(oneDocOutputPath);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // GenerateDrawing logs before rethrowing, so a failure inside it produces two
                    // log lines: its own and this one.
                    LogError($"Failed to process {sourcePath}: {ex.Message}");
                }
            }

            // Finalize single-doc mode
            if (config.oneDrawing && oneDrawingDoc != null)
            {
                // with no model processed there is no path and nothing to save
                if (oneDocOutputPath != string.Empty) oneDrawingDoc.SaveAs(oneDocOutputPath, true);
                // Runs whether or not anything was saved, so the shared document never stays open
                // after the batch.
                oneDrawingDoc.Close();
                // Checked with the same guard as the save, so the returned list names only a file
                // for which SaveAs was called.
                if (oneDocOutputPath != string.Empty) generatedFiles.Add(oneDocOutputPath);
            }

            // Final progress report
            if (progress != null)
            {
                // Always reports total of total, even when some models failed or were skipped.
                progress.Report(new BatchProgress(total, total, "Batch complete"));
            }

            // Holds per-model outputs in processing order, or at most one path in single-drawing
            // mode.
            return generatedFiles;
        }

        /// <summary>
        /// Resolves input paths to actual CAD files
        /// </summary>
        private IEnumerable<string> ResolveInputFiles(IEnumerable<string> paths)
        {
            // Lazy iterator: nothing is read from disk until the caller enumerates it. Paths that
            // don't exist or have another extension are dropped without logging, and duplicates
            // are kept.
            foreach (var path in paths)
            {
                // A folder is searched recursively through every subfolder, and each file found is
                // passed through IsSupportedFile.
                if (Directory.Exists(path))
                {
                    // Add all CAD files in directory
                    foreach (var file in Directory.EnumerateFiles(path, "*.*", SearchOption.AllDirectories)
                                 .Where(f => IsSupportedFile(f)))
                    {
                        // Files are yielded in the order Directory.EnumerateFiles returns them.
                        yield return file;
                    }
                }
                else if (File.Exists(path) && IsSupportedFile(path))
                {
                    // A single file path is yielded only if it exists and has a supported
                    // extension.
                    yield return path;
                }
            }
        }

        /// <summary>
        /// Opens a Inventor document with proper error handling
        /// </summary>
        private Document OpenDocument(string filePath)
        {
            // Opens the file invisibly; any exception is logged and turned into a null result, so
            // callers must check for null.
            try
            {
                return _invApp.Documents.Open(filePath, false);
            }
            catch (Exception ex)
            {
                LogError($"Could not open {filePath}: {ex.Message}");
                return null;
            }
        }

        /// <summary>
        /// Core drawing generation logic
        /// </summary>
        private void GenerateDrawing(
            Document modelDoc,
            string templatePath,
            string outputPath,
            DrawingConfiguration config,
            DrawingDocument drawingDoc,
            Sheet sheet)
        {
            // The outer catch logs and rethrows, so GenerateDrawingsBatch still sees the failure
            // and skips adding this output path.
            try
            {
                // 1. Validate inputs
                if (modelDoc == null) throw new ArgumentNullException(nameof(modelDoc));
                // The template path is only checked for emptiness here; it was already used by the
                // caller to create drawingDoc.
                if (string.IsNullOrEmpty(templatePath))
                    throw new ArgumentException("Template path cannot be empty");
                if (string.IsNullOrEmpty(outputPath))
                    throw new ArgumentException("Output path cannot be empty");
                // This return comes before the inner try, so the close in its finally is not
                // reached on this path.
                if (modelDoc.DocumentType != DocumentTypeEnum.kPartDocumentObject &&
                    modelDoc.DocumentType != DocumentTypeEnum.kAssemblyDocumentObject)
                {
                    MessageBox.Show("Only Part or Assembly documents are supported.");
                    return;
                }

                // The finally block closes the per-model drawing on success and on failure; the
                // shared drawing is left open for the next model.
                try
                {
                    // 3. Initialize core objects
                    var tg = _invApp.TransientGeometry;
                    // AddBaseView takes the _Document interface, so the model is cast once and
                    // reused for both base views.
                    _Document miDoc = (_Document)modelDoc;

                    // 4. Configure sheet
                    sheet.Orientation = config.PageOrientation;
                    // Size and orientation are set again here, although the caller has already set
                    // them on this sheet.
                    sheet.Size = config.sheetSize;

                    // 5. Create base view

                    // Step 1: Create temp view and get its size
                    var tempView = sheet.DrawingViews.AddBaseView(
                        miDoc,
                        tg.CreatePoint2d(0, 0),
                        config.ViewScale,
                        config.ViewOrientation,
                        config.ViewStyle,
                        config.modelView == "Primary" ? "" : config.modelView,
                        false
                    );

                    // Step 2: Calculate position using its size
                    Point2d Position = GetViewBasePosition(sheet, tempView, tg);
                    // The centre comes only from the sheet border or sheet extents, so the
                    // temporary view being at the origin doesn't affect it.
                    double baseCenterX = Position.X;
                    double baseCenterY = Position.Y;
                    // The scale is read back from the temporary view, so the real view is created
                    // with that same scale.
                    double finalScale = tempView.Scale;
                    // The temporary view is deleted before the real one is added, so the sheet
                    // holds only one base view.
                    tempView.Delete();

                    // The real base view is created at the sheet centre with the scale read back
                    // from the temporary view.
                    var baseView = sheet.DrawingViews.AddBaseView(
                        miDoc,
                        Position,
                        finalScale,
                        config.ViewOrientation,
                        config.ViewStyle,
                        config.modelView == "Primary" ? "" : config.modelView,
                        Type.Missing,
                        Type.Missing
                    );
                    // Read right after creation at the starting scale; later scaling and layout
                    // steps read the view's size again themselves.
                    Double ViewWidth = baseView.Width;
                    double ViewHeight = baseView.Height;
                    // Placeholder only; both branches below overwrite it with the fit factor from
                    // createProjectViews.
                    double FinalScale = 1;


                    PartsList partsList = null;
                    // The parts list is made only for assemblies with CreateBOM set; a failure is
                    // logged and leaves partsList null, which AreaUtil and the balloon renumbering
                    // both allow for.
                    if (config.CreateBOM && modelDoc is AssemblyDocument assyDoc)
                    {
                        try
                        {
                            partsList = AgregarListaDePiezas(sheet, baseView, modelDoc as AssemblyDocument, config);
                        }
                        catch (Exception ex)
                        {
                            LogError("Parts list: " + ex.Message);
                        }
                    }


                    // Both branches run the same steps; which projected views appear is decided
                    // inside createProjectViews by ViewPositionButtons, not by this flag.
                    if (config.AddProjectedViews)
                    {
                        var projectDoc =
                            createProjectViews(sheet, baseView, tg, config, baseCenterX, baseCenterY, partsList);
                        // The fit factor is computed at the current scale; scaleBaseView then
                        // rounds it down to the nearest table scale.
                        FinalScale = projectDoc.FinalScale;
                        if (config.AutoFitScale)
                        {
                            // Projected views are created with kFromBaseDrawingViewStyle, so
                            // changing the base scale also rescales them before ViewPositions
                            // reads their sizes.
                            scaleBaseView(baseView, FinalScale);
                        }
                        else
                        {
                            // Without AutoFitScale the configured scale is put back, whatever
                            // scale the temporary view reported.
                            baseView.Scale = config.ViewScale;
                        }

                        // Layout runs after scaling because ViewPositions works from each view's
                        // current Width and Height.
                        ViewPositions(sheet, config, projectDoc, tg);
                    }
                    else
                    {
                        // Same steps as the other branch: projected views, fit factor, scale, then
                        // layout.
                        var projectDoc =
                            createProjectViews(sheet, baseView, tg, config, baseCenterX, baseCenterY, partsList);
                        FinalScale = projectDoc.FinalScale;
                        if (config.AutoFitScale)
                        {
                            scaleBaseView(baseView, FinalScale);
                        }
                        else
                        {
                            baseView.Scale = config.ViewScale;
                        }

                        ViewPositions(sheet, config, projectDoc, tg);
                    }

                    // Annotation comes after layout so balloons attach to curves in their final
                    // positions.
                    AnotarHoja(drawingDoc, sheet, baseView, modelDoc, config, partsList);

// 9. Save
                    if (config.oneDrawing == false)
                    {
                        // Only per-model drawings are saved here; the shared drawing is saved once
                        // by GenerateDrawingsBatch.
                        drawingDoc.SaveAs(outputPath, true);
                    }

                    // Also logged in single-drawing mode, where the drawing has not been written
                    // to disk yet.
                    LogSuccess($"Created drawing: {outputPath}");
                }
                finally
                {
                    if (config.oneDrawing == false)
                    {
                        // Per-model drawings are closed here whether the steps above succeeded or
                        // threw.
                        drawingDoc.Close(false);
                    }
                }
            }
            catch (Exception ex)
            {
                LogError($"Failed to create drawing for {modelDoc.DisplayName}: {ex.Message}");
                // Rethrown so GenerateDrawingsBatch sees the failure and doesn't add this output
                // path.
                throw;
            }
        }


        /// <summary>
        /// Each annotation step has its own try block, so a balloon failure doesn't stop dimension
        /// retrieval.
        /// </summary>
        private void AnotarHoja(
            DrawingDocument drawingDoc,
            Sheet sheet,
            DrawingView baseView,
            Document modelDoc,
            DrawingConfiguration config,
            PartsList partsList)
        {
            // ---- Balloons + Renumber ----
            if (config.AddBalloons && modelDoc is AssemblyDocument assyDoc)
            {
                try
                {
                    // Only assemblies get balloons; the count tells whether anything was placed.
                    int balloonCount = AgregarGlobos(sheet, baseView, assyDoc, config);
                    if (balloonCount > 0 && partsList != null)
                    {
                        // Renumbering runs only when at least one balloon exists and a parts list
                        // was created.
                        partsList.Renumber();
                    }
                }
                catch (Exception ex)
                {
                    LogError("Balloons: " + ex.Message);
                }
            }

            // ---- Retrieve dimensions ----
            if (config.RetrieveModelDimensions)
            {
                try
                {
                    // Dimensions are retrieved for the base view only, not for the projected
                    // views.
                    RecuperarCotas(sheet, baseView);
                }
                catch (Exception ex)
                {
                    LogError("Dimensions: " + ex.Message);
                }
            }
        }


        /// <summary>
        /// Switches on the BOM view matching the requested level (structured on all levels, or
        /// parts only), then places the parts list at the sheet's top-right inset corner.
        /// </summary>
        private PartsList AgregarListaDePiezas(
            Sheet sheet,
            DrawingView baseView,
            AssemblyDocument assyDoc,
            DrawingConfiguration config)
        {
            var bom = assyDoc.ComponentDefinition.BOM;
            // The structured view is opened to every level because StructuredViewFirstLevelOnly is
            // false.
            if (config.PartsListLevel == PartsListLevelEnum.kStructured)
            {
                bom.StructuredViewEnabled = true;
                bom.StructuredViewFirstLevelOnly = false;
            }
            else
            {
                bom.PartsOnlyViewEnabled = true;
            }

// Calcular la posición de inserción en la esquina inferior derecha del área útil
            double margen = 0.5; // Pequeño margen para no tocar el borde
            double xPos, yPos;

            // With a border the insertion point is its MaxPoint inset by 0.5; without one it is
            // the sheet's own top-right corner, so a 42 x 29.7 sheet gives (41.5, 29.2).
            if (sheet.Border != null)
            {
                var borde = sheet.Border.RangeBox;
                xPos = borde.MaxPoint.X - margen;
                yPos = borde.MaxPoint.Y - margen;
            }
            else
            {
                xPos = sheet.Width - margen;
                yPos = sheet.Height - margen;
            }

            // Point in sheet units at which PartsLists.Add places the list.
            var tgInsert = _invApp.TransientGeometry.CreatePoint2d(xPos, yPos);

// Agregar la lista de piezas con su posición ya calculada
            return sheet.PartsLists.Add(
                baseView,
                tgInsert,
                config.PartsListLevel,
                Type.Missing, // StartingNumber
                1, // Incremento de números
                false // ReferenceExisting
            );
        }


        /// <summary>
        /// Loops only over the top-level occurrences of the assembly and places at most one balloon
        /// per occurrence; occurrences that throw are logged and skipped. Returns how many balloons
        /// were added.
        /// </summary>
        private int AgregarGlobos(
            Sheet sheet,
            DrawingView baseView,
            AssemblyDocument assyDoc,
            DrawingConfiguration config)
        {
            var tg = _invApp.TransientGeometry;
            int cuenta = 0;
            double offset = 1.5; // Separación visual del globo

            foreach (ComponentOccurrence occ in assyDoc.ComponentDefinition.Occurrences)
            {
                try
                {
                    // An occurrence with no curves in the base view, for example one hidden in
                    // that view, is skipped without a balloon.
                    DrawingCurvesEnumerator curvas = baseView.get_DrawingCurves(occ);
                    if (curvas == null || curvas.Count == 0) continue;

                    // The collection is 1-based; the first curve is taken as the balloon's
                    // attachment.
                    DrawingCurve curva = curvas[1];
                    Point2d ptMedio = curva.MidPoint;
                    if (ptMedio == null) continue;

                    // Punto de inserción del globo ligeramente desplazado
                    Point2d ptGlobo = tg.CreatePoint2d(ptMedio.X + offset, ptMedio.Y + offset);

                    // Referencia al punto medio de la curva (no cambia si se mueve la vista)
                    ObjectCollection refs = _invApp.TransientObjects.CreateObjectCollection();
                    // The balloon point goes in first and the geometry intent on the curve
                    // midpoint goes last, which is the order Balloons.Add uses for leader points.
                    refs.Add(ptGlobo);
                    refs.Add(sheet.CreateGeometryIntent(curva, ptMedio));

                    // Crear globo
                    sheet.Balloons.Add(
                        refs,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing,
                        Type.Missing
                    );

                    // Counted only after Balloons.Add returns without an exception.
                    cuenta++;
                }
                catch (Exception exOcc)
                {
                    // Logged with the occurrence name, then the loop moves on to the next
                    // occurrence.
                    LogError($"Balloon for {occ.Name}: {exOcc.Message}");
                }
            }

            return cuenta;
        }


        /// <summary>
        /// Retrieves only model dimensions that Inventor reports as retrievable for the base view.
        /// </summary>
        private void RecuperarCotas(Sheet sheet, DrawingView baseView)
        {
            var dims = sheet.DrawingDimensions.GeneralDimensions;
// Obtenemos todas las dimensiones que pueden proyectarse de baseView en este sheet
            ObjectCollection coleccionARecuperar = dims.GetRetrievableDimensions(baseView);
// Sólo si hay algo que recuperar, llamamos a Retrieve
            if (coleccionARecuperar == null || coleccionARecuperar.Count == 0)
                return;
            // Reached only with a non-empty collection.
            dims.Retrieve(baseView, coleccionARecuperar);
        }


        // 1) Método que recibe el baseView ya creado y la escala deseada.
        public void scaleBaseView(DrawingView baseView, double FinalScale)
        {
            // Buscar en la tabla la escala normalizada que sea igual o inmediatamente inferior a FinalScale.
            // Recorre de menor a mayor y guarda siempre la última <= FinalScale.
            var mejor = EscalasNormalizadas[0]; // Por defecto, el más pequeño (0,01)
            // Depends on EscalasNormalizadas being sorted ascending: a fit of 0.3 ends at 0.2 and
            // sets ScaleString "1/5", 3.7 ends at 2.0 and sets Scale 2, anything under 0.01 keeps
            // 0.01, and anything over 10 becomes 10.
            foreach (var par in EscalasNormalizadas)
            {
                // Using <= means an exact match such as 0.5 is kept, not rounded down.
                if (par.value <= FinalScale)
                    mejor = par;
            }

// Ahora 'mejor' contiene la escala normalizada elegida.
            if (mejor.sheetCode != null) // Caso “1/2”, “1/100”, etc.
                baseView.ScaleString = mejor.sheetCode;
            else // Caso de 1, 2, 5 o 10
                baseView.Scale = mejor.value;
        }

        // ========================
        // Utility: área útil
        // ========================
        private void AreaUtil(Sheet sheet, PartsList lista, out double ancho, out double alto)
        {
            // One unit of margin is taken from each side on both axes.
            double margen = 1.0;

            // A border measuring 40 x 27 gives 38 x 25 before the parts list deduction.
            if (sheet.Border != null)
            {
                var borde = sheet.Border.RangeBox;
                ancho = (borde.MaxPoint.X - borde.MinPoint.X) - 2 * margen;
                alto = (borde.MaxPoint.Y - borde.MinPoint.Y) - 2 * margen;
            }
            else
            {
                ancho = sheet.Width - 2 * margen;
                alto = sheet.Height - 2 * margen;
            }

            // The parts list width plus one margin comes off the width only: a list 10 wide turns
            // 38 into 27.
            if (lista != null)
            {
                // If reading the list's extents throws, the width stays as computed without the
                // deduction.
                try
                {
                    var listaRB = lista.RangeBox;
                    double anchoLista = listaRB.MaxPoint.X - listaRB.MinPoint.X;
                    ancho -= (anchoLista + margen);
                }
                catch
                {
                }
            }

            // A width or height that would be zero or negative falls back to the full sheet size.
            if (ancho <= 0) ancho = sheet.Width;
            if (alto <= 0) alto = sheet.Height;
        }


        /// <summary>
        /// Sets a scale from a fixed list, first so the view's width fits and then, if smaller, so
        /// its height fits, and returns the scale string through strStartScale.
        /// </summary>
        public void ReduceScaleBaseViewToFit(
            ref DrawingView view,
            _Document modelDoc,
            ref string strStartScale
        )
        {
            // 1) Obtain sheet from the view
            var sheet = view.Parent as Inventor.Sheet;
            // The view must sit directly on a Sheet, because the sheet's size bounds the search.
            if (sheet == null)
            {
                throw new InvalidOperationException("Could not get parent Sheet from the view.");
            }

            //----------
            // Local constants
            //----------
            bool scaleFound = false;
            // Sorted ascending; both passes scan from the end, so they pick the largest scale that
            // fits.
            double[] standard_scales =
            {
                0.05, 0.075, 0.1, 0.125, 0.167, 0.2, 0.25, 0.33, 0.375, 0.4, 0.45, 0.5, 0.66, 0.75, 1, 1.5, 2, 3, 5,
                10
            };
            // One unit of border is taken from each side in the inch-based comparisons below.
            double drawingBorder = 1.0;
            double cTOInch = 0.39370078740157477; // cm to inch conversion
            double usefulWidth, usefulHeight;
            double heightView_Inch;
            double widthView_Inch;

            // Sheet size in cm converted to inches, minus the border on both sides.
            usefulWidth = sheet.Width * cTOInch - (2.0 * drawingBorder);
            usefulHeight = sheet.Height * cTOInch - (2.0 * drawingBorder);

            //----------
            // Width
            //----------
            if (usefulWidth > 0)
            {
                // Width divided by the current scale gives the unscaled size, which is then
                // converted to inches.
                widthView_Inch = (view.Width / view.Scale) / 2.54;
                scaleFound = false;

                // With widthView_Inch 20 and usefulWidth 14.5, 0.75 gives 15 (too large) and 0.66
                // gives 13.2, so "0.66" is chosen.
                for (int i = standard_scales.Length - 1; i >= 0; i--)
                {
                    // Compare values; if below threshold, assign the scale
                    if (standard_scales[i] * widthView_Inch < usefulWidth)
                    {
                        strStartScale = standard_scales[i].ToString();
                        scaleFound = true;
                        break;
                    }
                }

                if (!scaleFound)
                {
                    // When even 0.05 doesn't fit, a 1/N scale is built: 400 inches of view on 14.5
                    // inches gives 27.6 + 1, truncated to 28, so "1/28".
                    int scale2 = (int)((widthView_Inch / usefulWidth) + 1);
                    strStartScale = "1/" + scale2.ToString();
                }
            }

            // Applied before the height pass so that view.Scale already holds the width result
            // when it is compared below.
            view.ScaleString = strStartScale;

            //----------
            // Height
            //----------
            if (usefulHeight > 0)
            {
                // Recomputed at the new scale, but dividing by view.Scale still gives the same
                // unscaled height.
                heightView_Inch = (view.Height / view.Scale) / 2.54;
                scaleFound = false;

                for (int i = standard_scales.Length - 1; i >= 0; i--)
                {
                    if (standard_scales[i] * heightView_Inch < usefulHeight)
                    {
                        // keep the width's scale where it is the smaller
                        if (standard_scales[i] < view.Scale) strStartScale = standard_scales[i].ToString();
                        // From here scaleFound reflects only the height pass whenever usefulHeight
                        // is positive.
                        scaleFound = true;
                        break;
                    }
                }

                if (!scaleFound)
                {
                    int scale2 = (int)((heightView_Inch / usefulHeight) + 1);
                    // A 1/N fallback replaces the width result only if it is smaller than it.
                    if (1.0 / scale2 < view.Scale) strStartScale = "1/" + scale2.ToString();
                }
            }

            // Applied again so a smaller height scale replaces the width scale.
            view.ScaleString = strStartScale;

            if (!scaleFound)
            {
                // Scale, name and label are turned on when no table scale fit the last pass that
                // ran.
                view.ShowScale = true;
                view.ShowName = true;
                view.ShowLabel = true;
            }
        }


        /// <summary>
        /// Returns the centre of the border's range box, or of the whole sheet when there is no
        /// border: a border from (1, 1) to (41, 28.7) gives (21, 14.85).
        /// </summary>
        public Point2d GetViewBasePosition(Sheet sheet, DrawingView tempView, TransientGeometry tg)
        {
            // El área útil es el borde (border) si existe; en caso contrario, toda la hoja.
            var boundingBox = sheet.Border?.RangeBox;

            // Dimensiones del área útil
            double usefulWidth = (boundingBox != null)
                ? (boundingBox.MaxPoint.X - boundingBox.MinPoint.X)
                : sheet.Width;

            // Full sheet height when there is no border.
            double usefulHeight = (boundingBox != null)
                ? (boundingBox.MaxPoint.Y - boundingBox.MinPoint.Y)
                : sheet.Height;

            // Coordenada X/Y mínima del área útil
            double usefulMinX = (boundingBox != null) ? boundingBox.MinPoint.X : 0.0;
            // The sheet origin is used when there is no border.
            double usefulMinY = (boundingBox != null) ? boundingBox.MinPoint.Y : 0.0;

            // HACER LA CENTRADO EXACTO - TANTO ANCHO COMO ALTO
            double xPos = usefulMinX + usefulWidth / 2.0;
            double yPos = usefulMinY + usefulHeight / 2.0;

            // The same point is used for the temporary base view and the real one.
            return tg.CreatePoint2d(xPos, yPos);
        }

        /// <summary>
        /// Places a view against a corner of the border (or of the sheet), inset by half the view's
        /// size plus margin. Center ignores margin, and any other value falls back to bottom-left.
        /// </summary>
        public Point2d GetViewPosition_ant(
            Sheet sheet,
            DrawingView tempView,
            TransientGeometry tg,
            BaseViewPosition position,
            double margin)
        {
            // Toma la caja delimitadora del área útil (Border) o, si no existe, toda la hoja
            var boundingBox = sheet.Border?.RangeBox;

            // Dimensiones del área útil
            double usefulWidth = boundingBox != null
                ? (boundingBox.MaxPoint.X - boundingBox.MinPoint.X)
                : sheet.Width;

            double usefulHeight = boundingBox != null
                ? (boundingBox.MaxPoint.Y - boundingBox.MinPoint.Y)
                : sheet.Height;

            // Mínimo X/Y del área útil
            double usefulMinX = boundingBox != null
                ? boundingBox.MinPoint.X
                : 0.0;

            double usefulMinY = boundingBox != null
                ? boundingBox.MinPoint.Y
                : 0.0;

            // Anchura/Altura de la vista base
            double halfWidth = tempView.Width / 2.0;
            // Half sizes keep the whole view inside the area instead of only its centre.
            double halfHeight = tempView.Height / 2.0;

            double xPos;
            double yPos;

            // With an area of 0..40 x 0..28, a 10 x 6 view and margin 1, TopRight gives (34, 24)
            // and BottomLeft gives (6, 4).
            switch (position)
            {
                case BaseViewPosition.TopLeft:
                    xPos = usefulMinX + halfWidth + margin;
                    yPos = usefulMinY + usefulHeight - halfHeight - margin;
                    break;

                case BaseViewPosition.TopRight:
                    xPos = usefulMinX + usefulWidth - halfWidth - margin;
                    yPos = usefulMinY + usefulHeight - halfHeight - margin;
                    break;

                case BaseViewPosition.BottomLeft:
                    xPos = usefulMinX + halfWidth + margin;
                    yPos = usefulMinY + halfHeight + margin;
                    break;

                case BaseViewPosition.BottomRight:
                    xPos = usefulMinX + usefulWidth - halfWidth - margin;
                    yPos = usefulMinY + halfHeight + margin;
                    break;

                // Centre placement takes no account of view size or margin.
                case BaseViewPosition.Center:
                    xPos = usefulMinX + (usefulWidth / 2.0);
                    yPos = usefulMinY + (usefulHeight / 2.0);
                    break;

                // Values with no case of their own are placed bottom-left.
                default:
                    xPos = usefulMinX + halfWidth + margin;
                    yPos = usefulMinY + halfHeight + margin;
                    break;
            }

            // Devolver el Point2d con las coordenadas calculadas
            return tg.CreatePoint2d(xPos, yPos);
        }


        /// <summary>
        /// Adds the projected views whose button names appear in ViewPositionButtons and returns
        /// them in fixed slots (0 base, 1 bottom, 2 right, 3 top, 4 left) with a fit factor.
        /// ViewPositions relies on these same slot numbers.
        /// </summary>
        public DrawedViews createProjectViews(Sheet sheet, DrawingView baseView, TransientGeometry tg,
            DrawingConfiguration config, double correctx, double correcty, PartsList listaPiezas)
        {
            // Suponiendo que el DrawedViews tiene un arreglo de 5 vistas
            var drawingViews = new DrawingView[5];

            // baseView es la vista principal "actual"
            drawingViews[0] = baseView;

            // Convertimos vistasProyectadas a una lista de strings para trabajar más fácilmente
            var seleccionProyectadas =
                (config.ViewPositionButtons as IEnumerable<Button>).Select(btn => btn.Name).ToList();

            // Suponemos que ampliarán las dimensiones "finales" de toda nuestra área
            double totalAnchoVistas = GetViewWidth(baseView, baseView.Scale);
            // Sizes are divided by the base scale to get unscaled sizes; left and right views add
            // to the width and top and bottom views add to the height, for a cross-shaped layout.
            double totalAltoVistas = GetViewHeight(baseView, baseView.Scale);

            // Creamos las vistas proyectadas según la selección
            foreach (var viewName in seleccionProyectadas)
            {
                // Each view starts just past the base edge plus spacing; ViewPositions later moves
                // it. A repeated name adds another view and overwrites the slot.
                switch (viewName)
                {
                    case "TopButton":
                        var topView = sheet.DrawingViews.AddProjectedView(
                            baseView,
                            tg.CreatePoint2d(correctx, correcty + (baseView.Height / 2) +
                                                       config.spacingBetweenViews),
                            DrawingViewStyleEnum.kFromBaseDrawingViewStyle,
                            Type.Missing
                        );
                        // Spacing between views is not part of these totals.
                        totalAltoVistas += GetViewHeight(topView, baseView.Scale);
                        drawingViews[3] = topView;
                        break;

                    case "RightButton":
                        var rightView = sheet.DrawingViews.AddProjectedView(
                            baseView,
                            tg.CreatePoint2d(correctx + (baseView.Width / 2) + config.spacingBetweenViews,
                                correcty),
                            DrawingViewStyleEnum.kFromBaseDrawingViewStyle,
                            Type.Missing
                        );
                        // Only the width counts for side views; their height is assumed to match
                        // the base.
                        totalAnchoVistas += GetViewWidth(rightView, baseView.Scale);
                        drawingViews[2] = rightView;
                        break;

                    case "LeftButton":
                        var leftView = sheet.DrawingViews.AddProjectedView(
                            baseView,
                            tg.CreatePoint2d(correctx - (baseView.Width / 2) - config.spacingBetweenViews,
                                correcty),
                            DrawingViewStyleEnum.kFromBaseDrawingViewStyle,
                            Type.Missing
                        );
                        totalAnchoVistas += GetViewWidth(leftView, baseView.Scale);
                        drawingViews[4] = leftView;
                        break;

                    case "BottomButton":
                        var bottomView = sheet.DrawingViews.AddProjectedView(
                            baseView,
                            tg.CreatePoint2d(correctx,
                                correcty - (baseView.Height / 2) - config.spacingBetweenViews),
                            DrawingViewStyleEnum.kFromBaseDrawingViewStyle,
                            Type.Missing
                        );
                        totalAltoVistas += GetViewHeight(bottomView, baseView.Scale);
                        drawingViews[1] = bottomView;
                        break;
                }
            }

            // Ajustamos la escala final que ocupe exactamente el área útil
            AreaUtil(sheet, listaPiezas, out double anchoUtil, out double altoUtil);
            // A 38 x 25 usable area with totals of 50 x 20 gives 0.76 and 1.25; the smaller, 0.76,
            // is kept, and scaleBaseView turns it into "1/2".
            double finalScaleX = anchoUtil / totalAnchoVistas;
            double finalScaleY = altoUtil / totalAltoVistas;
            // The smaller factor keeps both directions inside the usable area.
            double finalScale = Math.Min(finalScaleY, finalScaleX);

            return new DrawedViews()
            {
                FinalScale = finalScale,
                drawingViews = drawingViews
            };
        }


        /// <summary>
        /// Divides by scale to get the unscaled size; a null view counts as 0, so empty slots add
        /// nothing.
        /// </summary>
        private double GetViewWidth(DrawingView view, double scale)
        {
            if (view == null) return 0;
            return view.Width * (1 / scale);
        }

        /// <summary>
        /// Same as GetViewWidth, for height.
        /// </summary>
        private double GetViewHeight(DrawingView view, double scale)
        {
            if (view == null) return 0;
            return view.Height * (1 / scale);
        }

        /// <summary>
        /// Places the views as a cross on the whole sheet: left, base and right in one row, and
        /// bottom, base and top in one column. Leftover space is split evenly into gaps, and
        /// spacingBetweenViews is added to each gap next to the base.
        /// </summary>
        private void ViewPositions(Inventor.Sheet sheet,
            DrawingConfiguration config, DrawedViews drawedViews,
            TransientGeometry tg)
        {
            double spacingBetweenViews = config.spacingBetweenViews;

            // Indexed by the slots from createProjectViews; a size of 0 marks an empty slot.
            var ViewHeight = new double[5];
            var ViewWidth = new double[5];
            // Index 0 is the outer gap, 1 the gap between the left view and the base, and 2 the
            // gap between the base and the right view; VerticalSpacing follows the same pattern
            // from bottom to top.
            var HorizontalSpacing = new double[3];
            var VerticalSpacing = new double[3];
            var PosX = new double[5];
            var PosY = new double[5];

            double totalWidth = 0;
            double totalHeight = 0;

            var seleccionProyectadas =
                (config.ViewPositionButtons as IEnumerable<Button>).Select(btn => btn.Name).ToList();

            // Slot 0 always holds the base view, so its size is counted unconditionally.
            var baseView = drawedViews.drawingViews[0];
            totalWidth += baseView.Width;
            totalHeight += baseView.Height;
            ViewWidth[0] = baseView.Width;
            ViewHeight[0] = baseView.Height;

            foreach (var viewName in seleccionProyectadas)
            {
                switch (viewName)
                {
                    case "TopButton":
                        var topView = drawedViews.drawingViews[3];
                        totalHeight += topView.Height;

                        ViewWidth[3] = topView.Width;
                        ViewHeight[3] = topView.Height;
                        break;
                    case "RightButton":
                        var rightView = drawedViews.drawingViews[2];
                        totalWidth += rightView.Width;

                        ViewWidth[2] = rightView.Width;
                        ViewHeight[2] = rightView.Height;
                        break;
                    case "LeftButton":
                        var leftView = drawedViews.drawingViews[4];
                        totalWidth += leftView.Width;

                        ViewWidth[4] = leftView.Width;
                        ViewHeight[4] = leftView.Height;
                        break;
                    case "BottomButton":
                        var bottomView = drawedViews.drawingViews[1];
                        totalHeight += bottomView.Height;

                        ViewWidth[1] = bottomView.Width;
                        ViewHeight[1] = bottomView.Height;
                        break;
                    default:
                        break;
                }
            }

            double horizontalDivisionsCount = 0;
            double verticalDivisionsCount = 0;

            // Counts occupied slots in the row; with a base 20 wide and a right view 10 wide on a
            // 42 sheet, there are 2 views, so each gap is (42 - 30) / 3 = 4.
            horizontalDivisionsCount += new[] { 4, 0, 2 }.Count(index => ViewWidth[index] != 0);
            verticalDivisionsCount += new[] { 3, 0, 1 }.Count(index => ViewHeight[index] != 0);

            HorizontalSpacing[0] = (sheet.Width - totalWidth) / (horizontalDivisionsCount + 1);
            // Uses the sheet's full size, not AreaUtil's reduced area.
            VerticalSpacing[0] = (sheet.Height - totalHeight) / (verticalDivisionsCount + 1);

            // The left gap exists only when there is a left view; otherwise it stays 0 and the
            // base starts right after the outer gap.
            if (ViewWidth[4] != 0)
            {
                HorizontalSpacing[1] = HorizontalSpacing[0] + spacingBetweenViews;
            }

            if (ViewWidth[0] != 0)
            {
                HorizontalSpacing[2] = HorizontalSpacing[0] + spacingBetweenViews;
            }

            // The lower gap gets extra spacing only when there is a bottom view.
            if (ViewHeight[1] != 0)
            {
                VerticalSpacing[1] = VerticalSpacing[0] + spacingBetweenViews;
            }

            // Sets the gap between the base and the top view.
            if (ViewWidth[0] != 0)
            {
                VerticalSpacing[2] = VerticalSpacing[0] + spacingBetweenViews;
            }

//Position X Y for each View
            PosX[4] = HorizontalSpacing[0] + ViewWidth[4] / 2;
            // Continuing the example with spacing 1 and no left view, the left slot sits at 4 and
            // the base at 4 + 0 + 0 + 10 = 14, so the right view's centre is 14 + 10 + 5 + 5 = 34.
            PosX[0] = PosX[4] + ViewWidth[4] / 2 + HorizontalSpacing[1] + ViewWidth[0] / 2;
            PosX[2] = PosX[0] + ViewWidth[0] / 2 + HorizontalSpacing[2] + ViewWidth[2] / 2;
            // Bottom and top views share the base's X, so they stay aligned with it in a column.
            PosX[1] = PosX[0];
            PosX[3] = PosX[0];

            // With no bottom view this is just the outer gap, and the base sits right above it.
            PosY[1] = VerticalSpacing[0] + ViewHeight[1] / 2;
            PosY[0] = PosY[1] + ViewHeight[1] / 2 + VerticalSpacing[1] + ViewHeight[0] / 2;
            PosY[3] = PosY[0] + ViewHeight[0] / 2 + VerticalSpacing[2] + ViewHeight[3] / 2;
            // Side views share the base's Y, so they stay in line with it in a row.
            PosY[4] = PosY[0];
            PosY[2] = PosY[0];

            // Empty slots are skipped; setting Center moves each existing view to its computed
            // point.
            for (int i = 0; i < drawedViews.drawingViews.Length; i++)
            {
                if (drawedViews.drawingViews[i] != null)
                {
                    var viewPos = tg.CreatePoint2d(PosX[i], PosY[i]);
                    drawedViews.drawingViews[i].Center = viewPos;
                }
            }
        }

        /// <summary>
        /// Interactive re-spacing of every view on the active sheet around a reference view, inside
        /// one transaction. The user gives a distance in mm and a direction, and views in each of
        /// eight regions around the reference are stacked outward at multiples of that distance.
        /// </summary>
        private void ReArrange_Drawing(
            Inventor.DrawingDocument drawingDocument,
            Inventor.TransientGeometry tg)
        {
            // All moves run inside one transaction, so they can be undone as a single step; it
            // ends before the final view fit.
            Inventor.Transaction ReArrangeTransaction =
                _invApp.TransactionManager.StartTransaction(_invApp.ActiveDocument, "More views");

            var RefpiezaDrawingDoc = drawingDocument.ActiveSheet;
            var RefpiezaSheet = drawingDocument.ActiveSheet;

            // X and Y positions are collected and sorted separately, to find a median in each
            // direction.
            var collectX = new ArrayList();
            var collectY = new ArrayList();

            foreach (Inventor.DrawingView pieza_dib in RefpiezaSheet.DrawingViews)
            {
                double x = pieza_dib.Position.X;
                double y = pieza_dib.Position.Y;

                collectX.Add(x);
                collectY.Add(y);
            }

            collectX.Sort();
            collectY.Sort();

            // Lower middle index: 5 views give 2, and 4 views give 1.
            int collectPos = (collectY.Count - 1) / 2;
            Inventor.DrawingView RefSheet = null;

            foreach (Inventor.DrawingView pieza_dib in RefpiezaSheet.DrawingViews)
            {
                // The reference is the view whose X and Y both equal the median values, compared
                // after rounding to 6 decimals.
                if (Math.Round(pieza_dib.Position.X, 6) == Math.Round(Convert.ToDouble(collectX[collectPos]), 6) &&
                    Math.Round(pieza_dib.Position.Y, 6) == Math.Round(Convert.ToDouble(collectY[collectPos]), 6))
                {
                    RefSheet = pieza_dib;
                    break;
                }
            }

            double PosXBase = 0;
            double PosYBase = 0;
            double HightBase = 0;
            double BaseWidth = 0;

            int posXtem = 1;
            int negXtem = 1;
            int posYtem = 1;
            int negYtem = 1;
            int r1tem = 1;
            int r2tem = 1;
            int r3tem = 1;
            int r4tem = 1;

            string Title = "Distance to " + RefSheet.Name;
            string Prompt = "Please enter the distance";
            Title = "Distance to " + RefSheet.Name + " in mm";
            string defaultString = "80";
            // InputBox returns an empty string on Cancel, which ends the method before anything
            // moves.
            defaultString = Interaction.InputBox(Prompt, Title, defaultString);

            if (string.IsNullOrEmpty(defaultString))
            {
                return;
            }
            else
            {
                // Only plain digits are accepted, so "8.5" or "-3" ends the method; "80" mm
                // becomes 8, the sheet's cm units.
                if (defaultString.All(char.IsDigit))
                {
                    defaultString = (Convert.ToDouble(defaultString) / 10).ToString();
                }
                else
                {
                    return;
                }
            }

            // Answering No makes the distance negative, so views move in toward the reference
            // instead of outward.
            if (MessageBox.Show("Increasing (Yes) or Decreasing (No)", "Increasing/Decreasing",
                    MessageBoxButtons.YesNo) == DialogResult.No)
            {
                defaultString = (Convert.ToDouble(defaultString) * (-1)).ToString();
            }

            foreach (Inventor.DrawingView pieza_dib in RefpiezaSheet.DrawingViews)
            {
                // The reference's position and half sizes are captured when the loop reaches it.
                if (pieza_dib.Name == RefSheet.Name)
                {
                    PosXBase = pieza_dib.Position.X;
                    PosYBase = pieza_dib.Position.Y;
                    HightBase = pieza_dib.Height / 2;
                    BaseWidth = pieza_dib.Width / 2;
                }

                // A view counts as in the reference's row or column when its offset, rounded to 2
                // decimals, is under 1.
                double PosXRes = Math.Abs(Math.Round(pieza_dib.Position.X, 2) - Math.Round(PosXBase, 2));
                double PosYRes = Math.Abs(Math.Round(pieza_dib.Position.Y, 2) - Math.Round(PosYBase, 2));

                double temporal_scl = 0;

                //Seleccion de cambios de escala en función de la situacion y orientacion de cada vista

                if (pieza_dib.Position.X > PosXBase && Math.Round(PosYRes, 2) < 1)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1;
                    }

                    // The nth view to the right sits at n times the distance beyond the base
                    // half-width: with distance 8, half-width 5 and base X 20, the first goes to
                    // 33 and the second to 41.
                    double posi = Convert.ToDouble(defaultString) * posXtem;

                    var pointRight = tg.CreatePoint2d(PosXBase + posi + BaseWidth, PosYBase);

                    pieza_dib.Position = pointRight;

                    // Each region has its own counter, so views in different regions are stacked
                    // separately.
                    posXtem = posXtem + 1;
                }
                else if (pieza_dib.Position.X < PosXBase &&
                         Math.Round(PosYRes, 2) < 1)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    // Mirror of the right-hand case, stacked leftward.
                    double posi = Convert.ToDouble(defaultString) * negXtem;

                    var pointLeft = tg.CreatePoint2d(PosXBase - posi - BaseWidth, PosYBase);

                    pieza_dib.Position = pointLeft;

                    negXtem = negXtem + 1;
                }
                else if (Math.Round(PosXRes, 2) < 1 && pieza_dib.Position.Y < PosYBase)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    // Views below the reference are stacked downward by the half-height plus n
                    // times the distance.
                    double posi = Convert.ToDouble(defaultString) * posYtem;

                    var pointDown = tg.CreatePoint2d(PosXBase, PosYBase - posi - HightBase);

                    pieza_dib.Position = pointDown;

                    posYtem = posYtem + 1;
                }
                else if (Math.Round(PosXRes, 2) < 1 && pieza_dib.Position.Y > PosYBase)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    // Views above the reference are stacked upward the same way.
                    double posi = Convert.ToDouble(defaultString) * negYtem;

                    var pointUp = tg.CreatePoint2d(PosXBase, PosYBase + posi + HightBase);

                    pieza_dib.Position = pointUp;

                    negYtem = negYtem + 1;
                }
                else if (pieza_dib.Position.X > PosXBase && pieza_dib.Position.Y > PosYBase)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    // Diagonal views are stacked outward in X only; their Y always sits one
                    // distance beyond the half-height.
                    double posi = Convert.ToDouble(defaultString) * r1tem;

                    var pointNoOrto4 = tg.CreatePoint2d(PosXBase + posi + BaseWidth,
                        PosYBase + Convert.ToDouble(defaultString) + HightBase);

                    pieza_dib.Position = pointNoOrto4;

                    r1tem = r1tem + 1;
                }
                else if (pieza_dib.Position.X < PosXBase && pieza_dib.Position.Y > PosYBase)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    double posi = Convert.ToDouble(defaultString) * r2tem;

                    var pointNoOrto2 = tg.CreatePoint2d(PosXBase - posi - BaseWidth,
                        PosYBase + Convert.ToDouble(defaultString) + HightBase);

                    pieza_dib.Position = pointNoOrto2;

                    r2tem = r2tem + 1;
                }
                else if (pieza_dib.Position.X > PosXBase && pieza_dib.Position.Y < PosYBase)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    double posi = Convert.ToDouble(defaultString) * r3tem;
                    var pointNoOrto3 = tg.CreatePoint2d(PosXBase + posi + BaseWidth,
                        PosYBase - Convert.ToDouble(defaultString) - HightBase);

                    pieza_dib.Position = pointNoOrto3;

                    r3tem = r3tem + 1;
                }
                else if (pieza_dib.Position.X < PosXBase && pieza_dib.Position.Y < PosYBase)
                {
                    if (pieza_dib.Scale >= 1)
                    {
                        temporal_scl = pieza_dib.Scale;
                    }

                    if (temporal_scl < 1)
                    {
                        temporal_scl = 1 / pieza_dib.Scale;
                    }

                    double posi = Convert.ToDouble(defaultString) * r4tem;

                    var pointNoOrto1 = tg.CreatePoint2d(PosXBase - posi - BaseWidth,
                        PosYBase - Convert.ToDouble(defaultString) - HightBase);

                    pieza_dib.Position = pointNoOrto1;

                    r4tem = r4tem + 1;
                }
            }

            // Closes the transaction before the view fit, which isn't part of the undo step.
            ReArrangeTransaction.End();

            // Fits the active window so every moved view is visible.
            _invApp.ActiveView.Fit(true);
        }


        /// <summary>
        /// Output name is the model's base file name with .idw, in outputDir; models that share a
        /// base name resolve to the same path.
        /// </summary>
        private string GetOutputPath(string outputDir, Document modelDoc, DrawingConfiguration config)
        {
            string baseName = Path.GetFileNameWithoutExtension(modelDoc.FullFileName);


            string destDir = outputDir;
            // Called for every model; CreateDirectory does nothing when the folder already exists.
            Directory.CreateDirectory(destDir);

            string outputPath = Path.Combine(destDir, baseName + ".idw");

            return outputPath;
        }

        private void InitializeLog()
        {
            // Overwrites the file; the timestamp uses the current culture's date format.
            File.WriteAllText(_logFilePath,
                $"Batch Drawing Generator Log - {DateTime.Now}\n\n");
        }

        private void LogSuccess(string message)
        {
            // Each call opens, appends to and closes the file, so entries already written stay on
            // disk if the batch later throws.
            File.AppendAllText(_logFilePath,
                $"[SUCCESS] {DateTime.Now}: {message}\n");
        }

        private void LogError(string message)
        {
            // Same format as LogSuccess, with an ERROR tag.
            File.AppendAllText(_logFilePath,
                $"[ERROR] {DateTime.Now}: {message}\n");
        }

        private bool IsSupportedFile(string filePath)
        {
            // Lowercased so ".IPT" also matches; a path without an extension gives an empty string
            // and is rejected.
            var ext = Path.GetExtension(filePath).ToLower();
            return ext == ".ipt" || ext == ".iam";
        }
    }
}
