/*
 * A bag of settable properties for one referenced part, with no logic. It holds text names, ids,
 * path and type, live Inventor FileDescriptor and Document handles, and an image.
 */
using Inventor;

namespace Prj_Common.dtos
{
    /// <summary>A part referenced by an assembly.</summary>
    public class ClildDto
    {
        public string Name { get; set; }
        public string PartId { get; set; }
        public string AssemblyId { get; set; }
        public string AssemblyName { get; set; }
        public string FullFileName { get; set; }
        public string DocumentType { get; set; }
        public string ComponentNumber { get; set; }
        public FileDescriptor FileDescriptor { get; set; }
        public Document Document { get; set; }
        public System.Drawing.Image Image { get; set; }
    }
}
