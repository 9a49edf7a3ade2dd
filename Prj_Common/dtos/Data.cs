using System.Collections.Generic;

namespace Prj_Common.dtos
{
    /// <summary>The assemblies and parts of an assembly tree.</summary>
    public class Data
    {
        public List<ClildDto> lst_childrens { get; set; }
        public List<ParentDto> lst_parents { get; set; }
    }
}
