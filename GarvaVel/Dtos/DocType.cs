namespace GarvaVel.Dtos
{
    /// <summary>A document type the autosave may save: Type is a DocumentTypeEnum name.</summary>
    public class DocType
    {
        public string Name { get; set; }
        public string Type { get; set; }
        public bool Checked { get; set; }
    }
}
