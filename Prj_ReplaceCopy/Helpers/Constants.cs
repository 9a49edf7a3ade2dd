/*
 * Shared string constants: two document type names, property set and property names looked up by
 * name, and hex colour codes, plus a delegate for checkbox state changes.
 */
namespace Prj_ReplaceCopy.Helpers
{
    public delegate void CheckBoxClickedHandler(bool state);

    public static class Constants
    {
        public const string Assembly_type = "Assembly";
        public const string Part_type = "Part";

        /// <summary>
        /// Property set names; the part number and thumbnail names are looked up inside one of
        /// these sets.
        /// </summary>
        public const string DesignTrackingProperties = "Design Tracking Properties";
        public const string PartNumberProperty = "Part Number";
        public const string InventorSummaryInformationProperties = "Inventor Summary Information";
        public const string ThumbnailProperty = "Thumbnail";



        /// <summary>
        /// Hex colour strings, each a leading hash and six digits.
        /// </summary>
        public const string Color_blue_4793AF = "#4793AF";
        public const string Color_blue_1D5B79 = "#1D5B79";
        public const string Color_red_EF6262 = "#EF6262";


    }
}
