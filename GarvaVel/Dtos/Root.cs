/*
 * Top-level settings object that holds the global switches, a workspace path, and lists of
 * document types and configuration entries.
 */
using System.Collections.Generic;

namespace GarvaVel.Dtos
{
    public class Root
    {
        public bool EnableAutosave { get; set; }
        public bool EnableLongTime { get; set; }
        public bool ActivateDocument { get; set; }
        public bool AllDocuments { get; set; }
        public string WorkspacePath { get; set; }
        public List<DocType> DocType { get; set; }
        /// <summary>
        /// Each element is a GarvaVel.Dtos.Configuration. The list stays null unless it is
        /// assigned.
        /// </summary>
        public List<Configuration> Configuration { get; set; }
    }
}
