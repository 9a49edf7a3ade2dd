/*
 * A settable record with no logic, one per listed document. It holds flags, text ids and names,
 * the path and type, and live Inventor handles beside an image.
 */
using Inventor;

namespace Prj_Common.dtos
{
    /// <summary>One document of an assembly or drawing tree, flat, linked to its parent by ParentId.</summary>
    public class DocumentInfo
    {
        public bool Rename { get; set; }
        public bool EqualPartNumber { get; set; }
        public string AssemblyId { get; set; }
        public string AssemblyName { get; set; }
        public string PartId { get; set; }
        public string PartName { get; set; }
        public string DrawingId { get; set; }
        public string DrawingName { get; set; }
        public string ParentId { get; set; }
        public string ParentName { get; set; }
        public string ParentPath { get; set; }
        /// <summary>
        /// The copy form treats entries that share this path, ignoring case, as one file, and keys
        /// its map of copies by it.
        /// </summary>
        public string FullFileName { get; set; }
        /// <summary>
        /// frmCopyDesign compares this with "Drawing", "Assembly" and "Presentation" to pick which
        /// copies to repoint.
        /// </summary>
        public string DocumentType { get; set; }
        public string ComponentNumber { get; set; }
        public Document Document { get; set; }
        public FileDescriptor fileDescriptor { get; set; }
        public System.Drawing.Image image { get; set; }
    }
}
