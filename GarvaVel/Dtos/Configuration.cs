/*
 * Plain settings classes for one configuration entry, where both the run interval and the age
 * limit are stored as a number plus a unit string.
 */
namespace GarvaVel.Dtos
{

    public class Configuration
    {
        public string id { get; set; }
        /// <summary>
        /// Inside this namespace, Every means the class below, not the GarvaVel enum of the same
        /// name, because C# searches the enclosing namespace first.
        /// </summary>
        public Every Every { get; set; }
        public bool DocLocation { get; set; }
        public string Location { get; set; }
        public int VerToKeep { get; set; }
        public RemOldThan RemOldThan { get; set; }
        public bool keepVersion { get; set; }
        public bool RemoveFiles { get; set; }
        public bool KeepAllVersion { get; set; }

    }

    public class Every
    {
        public int Value { get; set; }
        public string Unit { get; set; }
    }

    public class RemOldThan
    {
        public int Value { get; set; }
        public string Unit { get; set; }
    }
}
