/*
 * Holds one thread table row: size, designation and pitch, plus the external (class_e) and
 * internal (class_i) groups, each with max and min values for major and minor diameter.
 */
namespace Prj_Make_Thread.dtos
{
    public class WorkSheet
    {
        public string size { get; set; }
        public string designation { get; set; }
        public double pitch { get; set; }
        public string class_e {  get; set; }
        /// <summary>
        /// Each max/min pair is stored separately, and nothing checks that max is at least min.
        /// </summary>
        public double mayor_dia_ex_max { get; set; }
        public double mayor_dia_ex_min { get; set; }
        public double minor_dia_ex_max { get; set; }
        public double minor_dia_ex_min { get; set; }
        public string class_i { get; set; }
        public double mayor_dia_int_max { get; set; }
        public double mayor_dia_int_min { get; set; }
        public double minor_dia_int_max { get; set; }
        public double minor_dia_int_min { get; set; }
        


    }
}
