/*
 * Identifies one property by its set name and property name.
 */
namespace Prj_Batch_Drawing_Generator.dtos
{
    public class PropertyMapping
    {
        public string SetName { get; set; }

        public string PropertyName { get; set; }
    }
}
