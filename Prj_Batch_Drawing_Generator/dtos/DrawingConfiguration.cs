/*
 * Holds the options for generating drawings, each starting from a default so that a freshly
 * created instance can be used without further setup. The options cover scaling, the template and
 * naming formats, projected views, the parts list, balloons, the vault folder layout, property
 * mappings, base view placement and spacing, and the Inventor view, sheet and page settings.
 */
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using Inventor;

namespace Prj_Batch_Drawing_Generator.dtos
{
    public class DrawingConfiguration
    {
        public double ViewScale { get; set; } = 1.0;
        public bool AutoFitScale { get; set; } = true;

        public string TemplateFile { get; set; } = string.Empty;
        /// <summary>
        /// Composite format with placeholders {0} and {1}; string.Format with "A" and "B" gives "A
        /// - B".
        /// </summary>
        public string DrawingNameFormat { get; set; } = "{0} - {1}";

        public bool AddProjectedViews { get; set; } = true;

        public string ProjectedViewPrefix { get; set; } = "PV_";

        public bool CreateBOM { get; set; } = true;

        public string BOMPrefix { get; set; } = "BOM_";

        public bool AddBalloons { get; set; }

        public bool RetrieveModelDimensions { get; set; }

        public bool UseVaultFolderStructure { get; set; }

        /// <summary>
        /// Three-placeholder format; string.Format with "X", "Y" and "Z" gives "X/Y/Z".
        /// </summary>
        public string VaultFolderStructure { get; set; } = "{0}/{1}/{2}";

        public PartsListLevelEnum PartsListLevel { get; set; } = PartsListLevelEnum.kPartsOnly;

        /// <summary>
        /// Starts as an empty dictionary rather than null; keys compare case-sensitively under the
        /// default comparer.
        /// </summary>
        public Dictionary<string, PropertyMapping> CustomProperties { get; set; } = new Dictionary<string, PropertyMapping>();

        /// <summary>
        /// No initializer, so this defaults to TopLeft, the enum member with value 0.
        /// </summary>
        public BaseViewPosition BaseViewPosition { get; set; }

        public double BaseViewPositionX { get; set; } = 15;

        public double BaseViewPositionY { get; set; } = 10;

        /// <summary>
        /// Starts as three empty Button slots, exposed only as a non-generic sequence.
        /// </summary>
        public IEnumerable ViewPositionButtons { get; set; } = new Button[3];

        public double margin { get; set; } = 0.5;

        public bool oneDrawing { get; set; } = false;

        public double spacingBetweenViews { get; set; } = 0.5;

        public ViewOrientationTypeEnum ViewOrientation { get; set; } = ViewOrientationTypeEnum.kFrontViewOrientation;
        public DrawingViewStyleEnum ViewStyle { get; set; } = DrawingViewStyleEnum.kHiddenLineRemovedDrawingViewStyle;
        public bool includeParts { get; set; }
        public string modelView { get; set; } = string.Empty;
        public DrawingSheetSizeEnum sheetSize { get; set; } = DrawingSheetSizeEnum.kFDrawingSheetSize;
        public PageOrientationTypeEnum PageOrientation { get; set; } = PageOrientationTypeEnum.kLandscapePageOrientation;

    }
}
