/*
 * Immutable snapshot of batch progress: processed count, total count and current file name.
 */
namespace Prj_Batch_Drawing_Generator.dtos
{
    public class BatchProgress
    {
        public int Processed { get; }

        public int Total { get; }

        public string CurrentFile { get; }

        /// <summary>
        /// Returns 0 when Total is 0 instead of dividing by zero; for example, 3 of 12 gives 25.0.
        /// </summary>
        public double Percentage => Total > 0 ? (double)Processed * 100.0 / Total : 0;

        public BatchProgress(int processed, int total, string currentFile)
        {
            Processed = processed;
            Total = total;
            CurrentFile = currentFile;
        }
    }
}
