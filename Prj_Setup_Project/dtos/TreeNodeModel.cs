/*
 * One tree node: a key, its text, and a child list that starts empty, not null.
 */
using System.Collections.Generic;

namespace Prj_Setup_Project.dtos
{
    public class TreeNodeModel
    {
        public string Key { get; set; }
        public string Text { get; set; }
        public List<TreeNodeModel> Children { get; set; } = new();
    }
}
