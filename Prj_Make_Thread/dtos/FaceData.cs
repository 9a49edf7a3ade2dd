/*
 * Carries one Inventor face with its edge and cylinder, interior and coil-reverse flags, and a
 * derived diameter.
 */
using Inventor;

namespace Prj_Make_Thread.dtos
{
    public class FaceData
    {
        public FaceData() { }
        public Face face { get; set; }
        public Edge edge { get; set; }
        public Cylinder cylinder { get; set; }
        public bool interior { get; set; }
        public bool coilReverse { get; set; }
        /// <summary>
        /// Computed on each read from cylinder.Radius, so radius 5 gives 10, and it fails if
        /// cylinder is unset.
        /// </summary>
        public double diameter { get { return (cylinder.Radius * 2.0); } }
        
    }
}
