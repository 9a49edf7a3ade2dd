using Inventor;

namespace Prj_Common.dtos
{
    /// <summary>An assembly of the tree, with what a rename of it needs.</summary>
    public class ParentDto
    {
        public string Name { get; set; }
        public string AssemblyId { get; set; }
        public string ParentId { get; set; }
        public string ParentName { get; set; }
        public string ComponentNumber { get; set; }
        public string FullFileName { get; set; }
        public string DocumentType { get; set; }
        public bool Rename { get; set; }
        public string NewName { get; set; }
        public Document Document { get; set; }
    }
}
