using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using Inventor;
using Prj_Batch_Drawing_Generator.dtos;
using Path = System.IO.Path;
using File = System.IO.File;
using Environment = System.Environment;

namespace Prj_Batch_Drawing_Generator.Helpers
{
    public class DrawingGenerator
    {
        private readonly Inventor.Application _invApp;
        private readonly bool _useVault;
        private readonly string _logFilePath;

        public DrawingGenerator(Inventor.Application inventorApp, string logPath = null)
        {
            _invApp = inventorApp;
            _useVault = false; // UI doesn't use vault, but keep for compatibility
            _logFilePath = logPath ?? Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                "BatchDrawingGenerator.log"
            );
            InitializeLog();
        }

        public async Task<List<string>> GenerateDrawingsBatchAsync(
            IEnumerable<string> sourcePaths,
            string templatePath,
            string outputDirectory,
            DrawingConfiguration config,
            IProgress<BatchProgress> progress = null)
        {
            var generated = new List<string>();
            await Task.Run(() =>
            {
                var inputFiles = ResolveInputFiles(sourcePaths).ToList();
                int total = inputFiles.Count;
                int counter = 0;

                foreach (var file in inputFiles)
                {
                    try
                    {
                        progress?.Report(new BatchProgress(
                            counter++, total, $"Processing {Path.GetFileName(file)}"));


                        // open document using handler class
                        using (var handler = new InventorDocumentHandler(_invApp, file))
                        {
                            if (!handler.IsValid)
                                continue;

                            // Create Drawing..
                            string outPath = GetOutputPath(outputDirectory, handler.Doc,config);
                            GenerateDrawing(handler.Doc, templatePath, outPath, config);
                            generated.Add(outPath);
                        }
                    }
                    catch (Exception ex)
                    {
                        LogError($"Failed to process {file}: {ex.Message}");
                    }
                }

                progress?.Report(new BatchProgress(total, total, "Batch complete"));
            });

            return generated;
        }

        private IEnumerable<string> ResolveInputFiles(IEnumerable<string> paths)
        {
            foreach (var path in paths)
            {
                if (Directory.Exists(path))
                {
                    foreach (var file in Directory.EnumerateFiles(path, "*.*", SearchOption.AllDirectories)
                                                .Where(f => IsSupportedFile(f)))
                        yield return file;
                }
                else if (File.Exists(path) && IsSupportedFile(path))
                {
                    yield return path;
                }
            }
        }

        private Document OpenDocument(string filePath)
        {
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



        private void GenerateDrawing(Document modelDoc,
                                    string templatePath,
                                    string outputPath,
                                    DrawingConfiguration config)
        {
            try
            {
                // 0) Basic param validation
                if (modelDoc == null) throw new ArgumentNullException(nameof(modelDoc));
                if (string.IsNullOrEmpty(templatePath)) throw new ArgumentException("Template path cannot be empty");
                if (string.IsNullOrEmpty(outputPath)) throw new ArgumentException("Output path cannot be empty");

                switch (modelDoc.DocumentType)
                {
                    case DocumentTypeEnum.kPartDocumentObject: // STRICT Part
                    case DocumentTypeEnum.kAssemblyDocumentObject: // STRICT Assembly
                        break;
                    default:
                        MessageBox.Show("Only Part or Assembly documents are supported.");
                        return;
                }



                // create drawing from template
                DrawingDocument newDrawingDoc =
                    (DrawingDocument)_invApp.Documents.Add(DocumentTypeEnum.kDrawingDocumentObject,
                                                           templatePath, false);

                // run with try/finally to ensure close
                try
                {

                    // Get the first sheet
                    Sheet sheet = newDrawingDoc.Sheets[1];


                    // Prepare a 2D geometry service from the app
                    TransientGeometry tg = _invApp.TransientGeometry;

                    // The model is the drawing's "ReferencedDocument"
                    var placeholderModelDoc = (_Document)modelDoc;



                    //  Add a temp base view at (0,0)
                    DrawingView tempView = sheet.DrawingViews.AddBaseView(
                        placeholderModelDoc,
                        tg.CreatePoint2d(0, 0),
                        config.ViewScale,
                        config.ViewOrientation,
                        config.ViewStyle,
                        config.modelView == "Primary" ? "" : config.modelView,
                        false);
                        tempView.ViewStyle = config.ViewStyle;
                    newDrawingDoc.Update();

                    // after creating tempView:
                    string strStartScale = "1/1";
                    ReduceScaleBaseViewToFit(ref tempView, placeholderModelDoc, ref strStartScale);


                    //  figure out where to put the final base view ==
                    // So we can position the view so it doesn't go off-sheet,
                    Point2d finalPos = GetViewPosition(
                        sheet,
                        tempView,           // e.g. the temp view
                        tg,
                        config.BaseViewPosition,
                        config.margin
                    );
                   

                    // delete the temp view 
                    double newScale = tempView.Scale;
                    tempView.Delete();

                    //  add actual base view at finalPos 
                    DrawingView baseView = sheet.DrawingViews.AddBaseView(
                        placeholderModelDoc,
                        finalPos,
                        newScale,
                        config.ViewOrientation,
                        config.ViewStyle,
                        config.modelView == "Primary" ? "" : config.modelView,
                        false
                    );
                    baseView.ViewStyle = config.ViewStyle;

                    newDrawingDoc.Update();

                    // 8) Optionally add a projected view next to the base view
                    if (config.AddProjectedViews)
                    {
                        AddStandardProjectedViews(sheet, baseView, tg, placeholderModelDoc, config.spacingBetweenViews);
                    }

                    // 9) Adjust Styles (hidden lines removed)
                    foreach (DrawingView dv in sheet.DrawingViews)
                    {
                        dv.ViewStyle = DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle;
                    }

                    // 10) Optionally add BOM
                    if (config.CreateBOM && placeholderModelDoc is AssemblyDocument)
                    {
                        AddBomToDrawing(newDrawingDoc, sheet, (AssemblyDocument)(placeholderModelDoc as AssemblyDocument));
                    }

                    // 11) Update Title Block or also copy iProperties
                    UpdateTitleBlock(newDrawingDoc, modelDoc, config);

                    // 12) Finally, save the new .idw
                    newDrawingDoc.SaveAs(outputPath, true);
                    LogSuccess($"Created drawing: {outputPath}");
                }
                finally
                {
                    newDrawingDoc.Close(false);
                }
            }
            catch (Exception ex)
            {
                LogError($"Failed to create drawing for {modelDoc.DisplayName}: {ex.Message}");
                throw;
            }
        }

        /// <summary>
        /// Calculates the desired 2D position (x,y) for a base view on a Sheet
        /// given you already have a "tempView" whose Width/Height approximates the final view size.
        /// The view is positioned to avoid going off-sheet.
        /// </summary>
        public Point2d GetViewPosition(
           Sheet sheet,
           DrawingView tempView,        // an existing view used to measure approximate Width/Height            
           TransientGeometry tg,
           BaseViewPosition position, // TopLeft, TopRight, etc.
           double margin  // how far from sheet edges
       )
        {
            // ========== 1) The sheet's usable area ==========
            // Border range box is the actual printable area in cm.
            var border = sheet.Border?.RangeBox;
            double w = (border != null) ? (border.MaxPoint.X - border.MinPoint.X) : sheet.Width;
            double h = (border != null) ? (border.MaxPoint.Y - border.MinPoint.Y) : sheet.Height;

            // The border's lower-left corner is the offset; without a border it is (0,0).
            double minX = (border != null) ? border.MinPoint.X : 0;
            double minY = (border != null) ? border.MinPoint.Y : 0;

            // ========== 2) temp view size approximates the final view  ==========
            // So we won't do an iterative approach; we do a single measure.
            double neededWidth = tempView.Width;   // in cm
            double neededHeight = tempView.Height; // in cm

            // half-size is how far from the corner we place the center of the final view
            double halfW = neededWidth / 2.0;
            double halfH = neededHeight / 2.0;

            // ========== 5) Pick the corner -> compute (pos.X, pos.Y) ==========
            double posX, posY;
            switch (position)
            {
                case BaseViewPosition.TopLeft:
                    posX = minX + halfW + margin;
                    posY = minY + h - halfH - margin;
                    break;

                case BaseViewPosition.TopRight:
                    posX = minX + w - halfW - margin;
                    posY = minY + h - halfH - margin;
                    break;

                case BaseViewPosition.BottomLeft:
                    posX = minX + halfW + margin;
                    posY = minY + halfH + margin;
                    break;

                case BaseViewPosition.BottomRight:
                    posX = minX + w - halfW - margin;
                    posY = minY + halfH + margin;
                    break;

                case BaseViewPosition.Center:
                    posX = minX + (w / 2.0);
                    posY = minY + (h / 2.0);
                    break;

                default:
                    // Fallback to BottomLeft
                    posX = minX + halfW + margin;
                    posY = minY + halfH + margin;
                    break;
            }
            ;
            return tg.CreatePoint2d(posX, posY);
        }

        public Point2d GetViewPosition_projection(
                Sheet sheet,
                DrawingView tempView,        // an existing view used to measure approximate Width/Height            
                TransientGeometry tg,
                BaseViewPosition position,
                double margin  // how far from sheet edges
            )
        {
            // ========== 1) The sheet's usable area ==========
            // Border range box is the actual printable area in cm.
            var border = sheet.Border?.RangeBox;
            double w = (border != null) ? (border.MaxPoint.X - border.MinPoint.X) : sheet.Width;
            double h = (border != null) ? (border.MaxPoint.Y - border.MinPoint.Y) : sheet.Height;

            // The border's lower-left corner is the offset; without a border it is (0,0).
            double minX = (border != null) ? border.MinPoint.X : 0;
            double minY = (border != null) ? border.MinPoint.Y : 0;

            // ========== 2) temp view size approximates the final view  ==========
            // So we won't do an iterative approach; we do a single measure.
            double neededWidth = tempView.Width;   // in cm
            double neededHeight = tempView.Height; // in cm

            // half-size is how far from the corner we place the center of the final view
            double halfW = neededWidth / 2.0;
            double halfH = neededHeight / 2.0;

            // ========== 5) Pick the corner -> compute (pos.X, pos.Y) ==========
            double posX, posY;
            switch (position)
            {
                case BaseViewPosition.TopLeft:
                    posX = minX + halfW + margin;
                    posY = minY + h - halfH - margin;
                    break;

                case BaseViewPosition.TopRight:
                    posX = minX + w - halfW - margin;
                    posY = minY + h - halfH - margin;
                    break;

                case BaseViewPosition.BottomLeft:
                    posX = minX + halfW + margin;
                    posY = minY + halfH + margin;
                    break;

                case BaseViewPosition.BottomRight:
                    posX = minX + w - halfW - margin;
                    posY = minY + halfH + margin;
                    break;

                default:
                    // Fallback to BottomLeft
                    posX = minX + halfW + margin;
                    posY = minY + halfH + margin;
                    break;
            }
            ;
            return tg.CreatePoint2d(posX, posY);
        }


        public void AddProjectedViewRelativeToBase(
                                Sheet sheet,
                                DrawingView baseView,
                                TransientGeometry tg,
                                double offset,
                                DrawingConfiguration config)
        {
            // We'll decide the projected posn is to the right or left of baseView,
            // based on which half of the sheet baseView is. 
            bool baseIsLeft = baseView.Position.X < (sheet.Width / 2);

            double projectX;
            double projectY;

            // Check if baseView is top or bottom
            bool baseIsTop = baseView.Position.Y > (sheet.Height / 2);

            // Decide whether to go right/left and up/down by +/- the offset

            if (baseIsLeft && baseIsTop)
            {
                projectX = baseView.Position.X + baseView.Width + offset;
                projectY = baseView.Position.Y - offset;
            }
            else if (!baseIsLeft && baseIsTop)
            {
                projectX = baseView.Position.X - offset;
                projectY = baseView.Position.Y - offset;
            }
            else if (baseIsLeft && !baseIsTop)
            {
                projectX = baseView.Position.X + baseView.Width + offset;
                projectY = baseView.Position.Y + baseView.Height + offset;
            }
            else
            {
                projectX = baseView.Position.X - offset;
                projectY = baseView.Position.Y + baseView.Height + offset;
            }

            projectX = Math.Max(offset, Math.Min(projectX, sheet.Width - offset));
            projectY = Math.Max(offset, Math.Min(projectY, sheet.Height - offset));
            // 4) Create the projected view:
            Point2d projPos = tg.CreatePoint2d(projectX, projectY);

            sheet.DrawingViews.AddProjectedView(
                baseView,
                projPos,
                DrawingViewStyleEnum.kFromBaseDrawingViewStyle
                ,Type.Missing
            );
        }

        public void AddStandardProjectedViews(Sheet sheet,
                                           DrawingView baseView,
                                           TransientGeometry tg,
                                           _Document modelDoc,
                                           double spacing)
        {
            // The baseView position (cm)
            Point2d bp = baseView.Position;
            double baseX = bp.X;
            double baseY = bp.Y;

            // Sheet dimensions (cm)
            double sheetW = sheet.Width;
            double sheetH = sheet.Height;

            Point2d p1 = tg.CreatePoint2d(baseX, baseY + spacing);
            Point2d p2 = tg.CreatePoint2d(baseX + spacing, baseY);
            Point2d p3 = tg.CreatePoint2d(baseX + spacing, baseY + spacing);

            try
            {
               // A temporary projected view is measured, then replaced by one at a fitting scale
               DrawingView drawingView= sheet.DrawingViews.AddProjectedView(
                    baseView, p1,
                    DrawingViewStyleEnum.kHiddenLineDrawingViewStyle,
                    Type.Missing
                );
   
                double myScale= getNewScaleForProjectedViews(drawingView, sheet,sheetW, sheetH);

                sheet.DrawingViews.AddProjectedView(
                    baseView, p1,
                    DrawingViewStyleEnum.kHiddenLineDrawingViewStyle
                    ,myScale
                );
                drawingView.Delete();
            }
            catch (Exception ex)
            {

                LogError("Failed to add projected view: " + ex.Message);
            }
        }

        private void AddProjectedViews(
            DrawingView baseView,
            TransientGeometry tg,
            BaseViewPosition corner,
            double spacingCm = 8.0)
        {
            // 1) Get the 2D position of the base view
            Point2d baseViewPos = baseView.Position;
            double baseX = baseViewPos.X;
            double baseY = baseViewPos.Y;

            // 2) Figure out three projection positions:
            Point2d pos1, pos2, pos3;

            switch (corner)
            {
                case BaseViewPosition.BottomLeft:
                    // 3 projections to the right and above
                    pos1 = tg.CreatePoint2d(baseX, baseY + spacingCm);
                    pos2 = tg.CreatePoint2d(baseX + spacingCm, baseY);
                    pos3 = tg.CreatePoint2d(baseX + spacingCm, baseY + spacingCm);
                    break;

                case BaseViewPosition.TopLeft:
                    // 3 projections to the right and below
                    pos1 = tg.CreatePoint2d(baseX, baseY - spacingCm);
                    pos2 = tg.CreatePoint2d(baseX + spacingCm, baseY);
                    pos3 = tg.CreatePoint2d(baseX + spacingCm, baseY - spacingCm);
                    break;

                case BaseViewPosition.TopRight:
                    // 3 projections to the left and below
                    pos1 = tg.CreatePoint2d(baseX, baseY - spacingCm);
                    pos2 = tg.CreatePoint2d(baseX - spacingCm, baseY);
                    pos3 = tg.CreatePoint2d(baseX - spacingCm, baseY - spacingCm);
                    break;

                case BaseViewPosition.BottomRight:
                    // 3 projections to the left and above
                    pos1 = tg.CreatePoint2d(baseX, baseY + spacingCm);
                    pos2 = tg.CreatePoint2d(baseX - spacingCm, baseY);
                    pos3 = tg.CreatePoint2d(baseX - spacingCm, baseY + spacingCm);
                    break;

                default:
                    // fallback to the right and above
                    pos1 = tg.CreatePoint2d(baseX, baseY + spacingCm);
                    pos2 = tg.CreatePoint2d(baseX + spacingCm, baseY);
                    pos3 = tg.CreatePoint2d(baseX + spacingCm, baseY + spacingCm);
                    break;
            }

            // 3) Get the parent sheet
            Sheet sheet = baseView.Parent;

            // 4) Add the projected views in your chosen corner
            sheet.DrawingViews.AddProjectedView(
                baseView, pos1,
                DrawingViewStyleEnum.kHiddenLineDrawingViewStyle,
                Type.Missing
            );

            sheet.DrawingViews.AddProjectedView(
                baseView, pos2,
                DrawingViewStyleEnum.kHiddenLineDrawingViewStyle,
                Type.Missing
            );

            sheet.DrawingViews.AddProjectedView(
                baseView, pos3,
                DrawingViewStyleEnum.kShadedDrawingViewStyle,
                Type.Missing
            );
        }

        /// <summary>
        /// Returns three Point2d positions for 3 projected views.
        /// Based on which corner the base view is in, 
        /// we place them 90° relative to each other and offset by `spacingCm`.
        /// </summary>
        public static (Point2d, Point2d, Point2d) GetProjectedViewPositions(
            DrawingView baseView,
            BaseViewPosition position,
            TransientGeometry tg,
            double spacingCm = 8.0)
        {
            // Basic approach: 
            //   We consider the baseView is a corner. 
            //   Then we generate 3 positions to the right/left + up/down so that
            //   they are 90° apart around the baseView’s position.
            //
            //   E.g. if baseView is bottom-left, place projections to
            //   the "right" and "above" in a corner formation:
            //
            //        pos1 = (baseX,  baseY + spacing),   // above
            //        pos2 = (baseX + spacing, baseY),    // to right
            //        pos3 = (baseX + spacing, baseY + spacing)
            //
            //   This yields 3 views in an L shape around the base.
            //
            //   If baseView is top-right, we might do them to the "left" and "below"
            //   so that the 3 new views are arranged in an L shape 
            //   pointing the opposite direction.
            //
            Point2d baseViewPos = baseView.Position;
            double baseX = baseViewPos.X;
            double baseY = baseViewPos.Y;

            // These deltaX, deltaY values can be revised if you want 
            // to respect sheet boundaries, etc.
            // We'll just do the simple approach: we set up 3 offsets 
            // so they remain 90° apart.
            double dx = spacingCm;
            double dy = spacingCm;

            switch (position)
            {
                case BaseViewPosition.BottomLeft:
                    // Right side is dx
                    // Up side is dy
                    // We'll do an L-shape from (right, up) 
                    // pos1 = (baseX,      baseY+dy)  (above)
                    // pos2 = (baseX+dx,   baseY)     (to the right)
                    // pos3 = (baseX+dx,   baseY+dy)  (diagonal)

                    Point2d p1 = tg.CreatePoint2d(baseX, baseY + dy);
                    Point2d p2 = tg.CreatePoint2d(baseX + dx, baseY);
                    Point2d p3 = tg.CreatePoint2d(baseX + dx, baseY + dy);

                    return (p1, p2, p3);

                case BaseViewPosition.TopLeft:
                    // Next approach: place them below & right,
                    // pos1 = (baseX, baseY - dy)  (below)
                    // pos2 = (baseX + dx, baseY)  (right)
                    // pos3 = (baseX + dx, baseY - dy) (diagonal below right)
                    Point2d p1TL = tg.CreatePoint2d(baseX, baseY - dy);
                    Point2d p2TL = tg.CreatePoint2d(baseX + dx, baseY);
                    Point2d p3TL = tg.CreatePoint2d(baseX + dx, baseY - dy);

                    return (p1TL, p2TL, p3TL);

                case BaseViewPosition.TopRight:
                    // place them below & left
                    Point2d p1TR = tg.CreatePoint2d(baseX, baseY - dy);
                    Point2d p2TR = tg.CreatePoint2d(baseX - dx, baseY);
                    Point2d p3TR = tg.CreatePoint2d(baseX - dx, baseY - dy);

                    return (p1TR, p2TR, p3TR);

                case BaseViewPosition.BottomRight:
                    // place them above & left
                    Point2d p1BR = tg.CreatePoint2d(baseX, baseY + dy);
                    Point2d p2BR = tg.CreatePoint2d(baseX - dx, baseY);
                    Point2d p3BR = tg.CreatePoint2d(baseX - dx, baseY + dy);

                    return (p1BR, p2BR, p3BR);

                default:
                    throw new ArgumentException("Invalid base view position.");
            }
        }



        /// <summary>
        /// Add a BOM (parts list) anchored to the view associated with `assemblyDoc` in `sheet`.
        /// 1) Looks for a view referencing `assemblyDoc.FullFileName`.
        /// 2) Anchors the parts list near the top-right corner, forcibly turning on "all parts".
        /// </summary>
        /// <param name="drawingDoc">The DrawingDocument.</param>
        /// <param name="sheet">The Sheet in which to add the BOM.</param>
        /// <param name="assyDoc">The Assembly Document used to pick the matching view.</param>
        private void AddBomToDrawing(DrawingDocument drawingDoc, Sheet sheet, AssemblyDocument assyDoc)
        {
            try
            {
                // 1) Basic checks
                if (sheet.DrawingViews.Count == 0)
                    throw new InvalidOperationException("No drawing views exist to associate BOM with");

                // 2) Access BOM settings and force “all parts” mode
                BOM bom = assyDoc.ComponentDefinition.BOM;
                bom.StructuredViewEnabled = true;    // make sure we use the “structured” BOM
                bom.PartsOnlyViewEnabled = true;    // forcibly list ALL parts, not just top-level
                bom.StructuredViewFirstLevelOnly = false;

                // 3) Find the base view that references assemblyDoc
                DrawingView chosenView = null;
                foreach (DrawingView dv in sheet.DrawingViews)
                {
                    if (dv.ReferencedDocumentDescriptor != null &&
                        dv.ReferencedDocumentDescriptor.ReferencedDocumentType == DocumentTypeEnum.kAssemblyDocumentObject &&
                        dv.ReferencedDocumentDescriptor.ReferencedFileDescriptor.FullFileName == assyDoc.FullFileName)
                    {
                        chosenView = dv;
                        break;
                    }
                }
                if (chosenView == null)
                {
                    MessageBox.Show("No drawing view found that references the assembly.");
                    return;
                }

                // 4) Compute an anchor near the top-right corner of the sheet
                Box2d border = null;
                if (sheet.Border != null)
                {
                    border = sheet.Border.RangeBox; // existing usage
                }
                double margin = 0.5; // e.g. 0.5 cm
                double anchorX, anchorY;
                if (border != null)
                {
                    anchorX = border.MaxPoint.X - margin;
                    anchorY = border.MaxPoint.Y - margin;
                }
                else
                {
                    // fallback if no border
                    anchorX = sheet.Width - margin;
                    anchorY = sheet.Height - margin;
                }
                Point2d anchorPt = _invApp.TransientGeometry.CreatePoint2d(anchorX, anchorY);

                // 5) Add the Parts List
                PartsList partsList = sheet.PartsLists.Add(chosenView, anchorPt);

                foreach (PartsListColumn col in partsList.PartsListColumns)
                {
                    col.Width = (double)5; // e.g. set each column to 5cm
                }
            }
            catch (Exception ex)
            {
                throw;
            }
        }

        private void UpdateTitleBlock2(DrawingDocument drawingDoc, Document modelDoc, DrawingConfiguration config)
        {
            // Copy iProperties to drawing's title block
            try
            {
                // Get references to property sets
                var drawingProps = drawingDoc.PropertySets;

                // Copy standard title block fields
                // (Part Number, Description, Revision, etc.)
                CopyProperty(modelDoc, drawingProps, "Design Tracking Properties", "Part Number");
                CopyProperty(modelDoc, drawingProps, "Design Tracking Properties", "Description");
                CopyProperty(modelDoc, drawingProps, "Design Tracking Properties", "Revision");

                // Copy custom properties
                foreach (var mapping in config.CustomProperties)
                {
                    CopyProperty(modelDoc,
                                drawingProps,
                                mapping.Value.SetName,
                                mapping.Value.PropertyName);
                }

                // Update fields
                drawingDoc.Update();
            }
            catch (Exception ex)
            {
                LogError($"Title block update failed: {ex.Message}");
            }
        }

        private void UpdateTitleBlock(DrawingDocument drawingDoc, Document modelDoc, DrawingConfiguration config)
        {
            // Copy iProperties to drawing's title block
            try
            {
                // Get references to property sets
                // Property handling with null checks
                var drawingProps = drawingDoc.PropertySets["Design Tracking Properties"];
                var modelProps = modelDoc.PropertySets["Design Tracking Properties"];

                // Copy standard title block fields
                CopyPropertySafe(modelProps, drawingProps, "Part Number");
                CopyPropertySafe(modelProps, drawingProps, "Description");
                CopyPropertySafe(modelProps, drawingProps, "Revision");
                CopyPropertySafe(modelProps, drawingProps, "Engineer");

                // Handle material separately (part vs assembly)
                if (modelDoc is PartDocument partDoc)
                {
                    try
                    {
                        string material = partDoc.ComponentDefinition.Material.Name;
                        drawingProps["Material"].Value = material;
                    }
                    catch { /* No material assigned */ }
                }

                // Copy custom properties with safety checks
                foreach (var mapping in config.CustomProperties)
                {
                    try
                    {
                        var sourceSet = modelDoc.PropertySets[mapping.Value.SetName];
                        var targetSet = drawingDoc.PropertySets[mapping.Value.SetName];
                        CopyPropertySafe(sourceSet, targetSet, mapping.Value.PropertyName);
                    }
                    catch { /* Property doesn't exist */ }
                }

                // Update fields
                drawingDoc.Update();
            }
            catch (Exception ex)
            {
                LogError($"Title block update failed: {ex.Message}");
            }
        }

        private void CopyProperty(Document sourceDoc, PropertySets targetProps,
                                string setName, string propertyName)
        {
            try
            {
                object value = sourceDoc.PropertySets[setName][propertyName].Value;
                targetProps[setName][propertyName].Value = value;
            }
            catch { /* Silently ignore missing properties */ }
        }

        private void CopyPropertySafe(PropertySet source, PropertySet target, string propertyName)
        {
            try
            {
                if (source[propertyName] != null && target[propertyName] != null)
                {
                    target[propertyName].Value = source[propertyName].Value;
                }
            }
            catch { /* Handle missing properties gracefully */ }
        }

        public void ReframeDimensions(ref DrawingView view)
        {
            try
            {
                // Get parent sheet
                Sheet oSheet = view.Parent as Sheet;
                if (oSheet == null)
                {
                    throw new InvalidOperationException("Could not get parent Sheet from the view.");
                }

                double dimScale = 0.5;

                foreach (DrawingView currentView in oSheet.DrawingViews)
                {
                    foreach (object item in GetDrawingDimForView(oSheet, currentView.Name))
                    {
                        DimensionText dimText = (item as DrawingDimension).Text;

                        // 1) Sheet space to view space
                        Point2d viewLocal = currentView.SheetToDrawingViewSpace(dimText.Origin);

                        // 2) Scale the text position
                        Point2d scaledLocal = _invApp.TransientGeometry.CreatePoint2d(viewLocal.X * dimScale, viewLocal.Y * dimScale);

                        // 3) Back to sheet space
                        Point2d newSheetPt = currentView.DrawingViewToSheetSpace(scaledLocal);

                        dimText.Origin = newSheetPt;
                    }
                }
            }
            catch (Exception globalEx)
            {
                MessageBox.Show(globalEx.ToString());
            }
        }

        public ObjectCollection GetDrawingDimForView(Sheet oSheet, string ViewName)
        {
            ObjectCollection collection = _invApp.TransientObjects.CreateObjectCollection();
            foreach (DrawingDimension dim1 in oSheet.DrawingDimensions)
            {
                switch (dim1.Type)
                {
                    case ObjectTypeEnum.kLinearGeneralDimensionObject:
                        {
                            if (String.Compare((((LinearGeneralDimension)dim1).IntentOne.Geometry as Inventor.DrawingCurve).Parent.Name, ViewName) == 0)
                                collection.Add(dim1);
                            break;

                        }

                    case ObjectTypeEnum.kRadiusGeneralDimensionObject:
                        {
                            var d = (RadiusGeneralDimension)dim1;
                            if (String.Compare((d.Intent.Geometry as Inventor.DrawingCurve).Parent.Name, ViewName) == 0)
                                collection.Add(dim1);
                            break;
                        }

                    case ObjectTypeEnum.kDiameterGeneralDimensionObject:
                        {
                            var d = (Inventor.DiameterGeneralDimension)dim1;
                            if (String.Compare((d.Intent.Geometry as Inventor.DrawingCurve).Parent.Name, ViewName) == 0)
                                collection.Add(dim1);
                            break;

                        }

                    case ObjectTypeEnum.kAngularGeneralDimensionObject:
                        {
                            if (String.Compare((((AngularGeneralDimension)dim1).IntentOne.Geometry as Inventor.DrawingCurve).Parent.Name, ViewName) == 0)
                                collection.Add(dim1);
                            break;

                        }
                }

            }
            return collection;
        }


        private bool IsSupportedFile(string filePath)
        {
            string ext = Path.GetExtension(filePath).ToLower();
            return ext == ".ipt" || ext == ".iam";
        }

        private string GetOutputPath(string outputDir, Document modelDoc, DrawingConfiguration config)
        {
            string fileName = Path.GetFileNameWithoutExtension(modelDoc.FullFileName);

            string useDir;

            useDir = outputDir;



            Directory.CreateDirectory(useDir);
            return Path.Combine(useDir, fileName + ".idw");
        }


        private void InitializeLog()
        {
            File.WriteAllText(_logFilePath,
                $"Batch Drawing Generator Log - {DateTime.Now}\n\n");
        }

        private void LogSuccess(string message)
        {
            File.AppendAllText(_logFilePath,
                $"[SUCCESS] {DateTime.Now}: {message}\n");
        }

        private void LogError(string message)
        {
            File.AppendAllText(_logFilePath,
                $"[ERROR] {DateTime.Now}: {message}\n");
        }

        public static double CalculateBestViewScale(_Document modelDoc, Sheet sheet, double marginInInches = 1.0, double projectedViewReserveX = 20, double projectedViewReserveY = 20)
        {
            // 1) Get the model's bounding box (in cm).
            Box modelBox;
            if (modelDoc is PartDocument partDoc)
            {
                modelBox = partDoc.ComponentDefinition.RangeBox;
            }
            else if (modelDoc is AssemblyDocument asmDoc)
            {
                modelBox = asmDoc.ComponentDefinition.RangeBox;
            }
            else
            {
                throw new InvalidOperationException("Unsupported document type.");
            }

            double modelWidth = modelBox.MaxPoint.X - modelBox.MinPoint.X;
            double modelHeight = modelBox.MaxPoint.Y - modelBox.MinPoint.Y;

            // 2) Convert model dimension from cm to inches (1 cm = 1/2.54 inches).
            const double cmToInch = 1.0 / 2.54;
            double modelWidthInch = modelWidth * cmToInch;
            double modelHeightInch = modelHeight * cmToInch;

            // 3) Retrieve the sheet's full dimensions in inches.
            //    Note: sheet.Width is stored in centimeters, so we convert to inches.
            const double cmToInchs = 1.0 / 2.54;
            double sheetFullWidth = sheet.Width;          // in cm
            double sheetFullHeight = sheet.Height;         // in cm

            double sheetFullWidthInch = sheet.Width * cmToInchs;  // convert cm → inch
            double sheetFullHeightInch = sheet.Height * cmToInchs; // convert cm → inch

            // 4) Subtract margins to find usable sheet area.
            double usableWidthInch = sheetFullWidthInch
                                     - (2.0 * marginInInches);
            
            double usableHeightInch = sheetFullHeightInch
                                      - (2.0 * marginInInches);

            // Ensure usable area is positive.
            if (usableWidthInch <= 0.0 || usableHeightInch <= 0.0)
            {
                throw new Exception("Usable sheet area too small. Check margin and reserve values.");
            }

            // 5) Calculate raw scale to fit usable width and height in inches.
            double scaleX = usableWidthInch / modelWidthInch;
            double scaleY = usableHeightInch / modelHeightInch;

            // factor 0.95, picks the smaller dimension 
            //the final “base view” uses that smallest scale factor so that both width and height fit within the available sheet area.
            double rawScale = Math.Min(scaleX, scaleY) * 0.95;

            // 6) Snap to the largest standard fraction <= rawScale, or
            //    default to the smallest if below the smallest item.
            double[] possibleScales = {
                0.05, 0.075, 0.1, 0.125, 0.167,
                0.2, 0.25, 0.33, 0.375, 0.4,
                0.45, 0.5, 0.66, 0.75, 1.0,
                1.5, 2.0, 3.0, 5.0, 10.0
            };

            double finalScale = possibleScales
                .Where(s => s <= rawScale)
                .DefaultIfEmpty(possibleScales.Min())
                .Max();

            if (rawScale > possibleScales.Max())
            {
                // If the computed scale is bigger than our largest entry, just use the max:
                finalScale = possibleScales
                    .Where(s => s >= rawScale)
                    .DefaultIfEmpty(possibleScales.Max())
                    .Min();
            }

            return finalScale;
            
        }

        public void ReduceScaleBaseViewToFit(ref DrawingView view, _Document modelDoc, ref string strStartScale)
        {
            Sheet oSheet = view.Parent as Sheet;
            if (oSheet == null)
            {
                throw new InvalidOperationException("Could not get parent Sheet from the view.");
            }

            bool IsFit = false;

            double[] dblScale = {0.05,0.075,0.1,0.125,0.167
                                ,0.2,0.25,0.33,0.375,0.4
                                ,0.45,0.5,0.66,0.75,1
                                ,1.5,2,3,5,10};

            double sheetMargin = 1;
            double sheetHeight = oSheet.Height;
            double sheetWidth = oSheet.Width;
            double heightCm = sheetHeight * (1 / 2.54) - 2 * sheetMargin;
            double widthCm = sheetWidth * (1 / 2.54) - 2 * sheetMargin;

            double viewHeight;
            double viewWidth;

            if (widthCm > 0)
            {
                viewWidth = view.Width / view.Scale / 2.54;

                IsFit = false;
                for (int i = dblScale.Length - 1; i >= 0; i--)
                {
                    if ((dblScale[i] * viewWidth) < widthCm)
                    {
                        strStartScale = dblScale[i].ToString();
                        IsFit = true;
                        break;
                    }
                }

                if (IsFit == false)
                {
                    int iRate = (int)(viewWidth / widthCm + 1);
                    strStartScale = "1/" + iRate.ToString();
                }
            }

            view.ScaleString = strStartScale;

            if (heightCm > 0)
            {
                viewHeight = view.Height / view.Scale / 2.54;
                IsFit = false;
                for (int i = dblScale.Length - 1; i >= 0; i--)
                {
                    if ((dblScale[i] * viewHeight) < heightCm)
                    {
                        // keep the width's scale where it is the smaller
                        if (dblScale[i] < view.Scale) strStartScale = dblScale[i].ToString();
                        IsFit = true;
                        break;
                    }
                }

                if (IsFit == false)
                {
                    int iRate = (int)(viewHeight / heightCm + 1);
                    if (1.0 / iRate < view.Scale) strStartScale = "1/" + iRate.ToString();
                }
            }

            view.ScaleString = strStartScale;

            if (IsFit == false)
            {
              view.ShowScale = true;
              view.ShowName = true;
              view.ShowLabel=true;    
            }
               

           
        }

        public  double getNewScaleForProjectedViews(DrawingView view, Sheet sheet, double sheetWidth, double sheetHeight)
        {

            double thisScale= view.Scale;

            double dbl2Cm = 1 / 2.54;

            double viewWidth = view.Width;
            double viewHeight = view.Height;


            // Possible scale values
            double[] dblScale = { 0.05, 0.075, 0.1, 0.125, 0.167,
                          0.2, 0.25, 0.33, 0.375, 0.4,
                          0.45, 0.5, 0.66, 0.75, 1.0,
                          1.5, 2.0, 3.0, 5.0, 10.0 };


            // Sheet margins
            double sheetMargin = 1;

            double heightInch;
            double widthInch;

            heightInch = sheet.Height * dbl2Cm - 2*sheetMargin;
            widthInch = sheet.Width * dbl2Cm - 2 * sheetMargin;

            // the width's scale, which the height's may only lower
            double widthScale = double.MaxValue;
            if (widthInch > 0)
            {
                viewWidth = view.Width / view.Scale / 2.54;
                for (int i = dblScale.Length - 1; i >= 0 && widthScale == double.MaxValue; i--)
                {
                    if (dblScale[i] * viewWidth < widthInch)
                        widthScale = dblScale[i];
                }


                int iRate = (int)(viewWidth / widthInch + 1);
                if (widthScale == double.MaxValue && iRate > 0)
                {
                    string strStartScale = "1/" + iRate.ToString();
                    double scaleVal = ConvertScaleToDecimal(strStartScale);
                    widthScale = scaleVal;
                }
            }
            if (heightInch > 0)
            {
                viewHeight = view.Height / view.Scale / 2.54;
                for (int i = dblScale.Length - 1; i >= 0; i--)
                {
                    if (dblScale[i] * viewHeight < heightInch)
                        return Math.Min(dblScale[i], widthScale);
                }


                int iRate = (int)(viewHeight / heightInch + 1);
                if (iRate > 0)
                {
                    string strStartScale = "1/" + iRate.ToString();
                    double scaleVal = ConvertScaleToDecimal(strStartScale);
                    return Math.Min(scaleVal, widthScale);
                }
            }
            return widthScale == double.MaxValue ? thisScale : widthScale;
        }

        public static double ConvertScaleToDecimal(string scaleText)
        {
            if (string.IsNullOrWhiteSpace(scaleText))
                throw new ArgumentException("Scale text cannot be empty.");

            // Trim any leading/trailing whitespace
            scaleText = scaleText.Trim();

            // If the string uses something like "1:20", replace ':' with '/' to unify
            scaleText = scaleText.Replace(":", "/");

            // Expect something like "1/200" or "1.5/10" in the scaleText
            string[] parts = scaleText.Split('/');
            if (parts.Length != 2)
                throw new FormatException($"Invalid scale format: {scaleText}");

            // Convert numerator & denominator to double
            if (!double.TryParse(parts[0].Trim(), out double numerator))
                throw new FormatException($"Invalid numerator in: {scaleText}");

            if (!double.TryParse(parts[1].Trim(), out double denominator))
                throw new FormatException($"Invalid denominator in: {scaleText}");

            // Handle division by zero
            if (denominator == 0.0)
                throw new DivideByZeroException("Scale denominator cannot be zero.");

            return numerator / denominator;
        }



    }
}
