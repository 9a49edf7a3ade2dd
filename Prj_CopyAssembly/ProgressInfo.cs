namespace Prj_CopyAssembly
{
    /// <summary>How many of the files to copy are done.</summary>
    public class ProgressInfo
    {
        public int CopiedFiles { get; set; }
        public int TotalFiles { get; set; }
    }
}
