/*
 * Holds one member's Inventor start and end points and the Content Center names used to find its
 * profile.
 */
using System.Collections.Generic;
using Inventor;

namespace Prj_FrameGenerator.dtos
{
    public class FrameMember
    {
        public Point StartPoint { get; set; }
        public Point EndPoint { get; set; }
        public string FamilyName { get; set; }  // e.g., 50 × 50 × 3 
        public string StandardName { get; set; } //e.g., UKCATIA2
        public string CategoryName { get; set; } //e.g., EN Angle Sections
    }
}
