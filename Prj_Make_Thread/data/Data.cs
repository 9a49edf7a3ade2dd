/*
 * Wraps an Excel reader and caches the rows of one sheet for lookups. getData_from_type must run
 * first. It loads the rows of the chosen type into lst_data, using the taper reader when index 1
 * of that type's measure entry is "T". The size, designation and class queries then narrow those
 * rows by matching ToString text, and the record methods return one row or null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Prj_Make_Thread.dtos;
using Prj_Make_Thread.helpers;

namespace Prj_Make_Thread.data
{
    public class Data
    {
        /// <summary>
        /// Null until getData_from_type runs, and every query below reads it.
        /// </summary>
        private List<WorkSheet> lst_data;
        private Read_From_ExcelDataReader _excel_reader;
        public Data(Read_From_ExcelDataReader excel_reader) 
        {
            _excel_reader = excel_reader;
        }
        /// <summary>
        /// Leaves _excel_reader null, so the reader-backed methods can't run on an instance built
        /// this way.
        /// </summary>
        public Data()
        {
        }

        public List<string> getTypes()
        {

            return _excel_reader.getExcel_Sheets_Names();
        }

        public string[] getMesure_from_type(string type)
        {
            return _excel_reader.ReadMesureType(type);
        }

        public void getData_from_type(string type)
        {            
            // Reads the measure entry through getMesure_from_type; an array shorter than two
            // entries throws here.
            if (getMesure_from_type(type)[1] == "T")
            {
                lst_data = _excel_reader.Read_types_taper(type);
            }
            else
            {
                lst_data = _excel_reader.Read_file_not_taper(type);
            }
        }

        public List<WorkSheet> getData { get { return lst_data; }}

        public List<string> getSizes()
        {
            // Distinct sizes as text, in the order they first appear.
            List<string> result = lst_data
                        .GroupBy(p => p.size)
                        .Select(g => g.First())
                        .Select(s => s.size.ToString()).ToList();

            return result;
        }

        public List<string> getDesignations(string size)
        {
            // Sizes are compared as text, so size must be given in the same ToString form that
            // getSizes returns.
            List<string> result = lst_data.Where(s => s.size.ToString() == size).ToList()
                        .GroupBy(d => d.designation)
                        .Select(d => d.First())
                        .Select(s => s.designation).ToList();

            return result;
        }

        public List<string> getClass(string designation, string size, bool inter)
        {
            List<string> result = new();
            if (inter)
            {
                result = lst_data.Where(s => s.size.ToString() == size && s.designation.ToString() == designation).ToList()
                            .GroupBy(d => d.class_i)
                            .Select(d => d.First())
                            .Select(c => c.class_i).ToList();
            }
            else
            {
                result = lst_data.Where(s => s.size.ToString() == size && s.designation.ToString() == designation).ToList()
                            .GroupBy(d => d.class_e)
                            .Select(d => d.First())
                            .Select(c => c.class_e).ToList();
            }
            

            return result;
        }

        public WorkSheet record_Match_diameter(double diameter)
        {
            // Rounded to 3 decimals before comparing, so 6.34951 becomes 6.35 and matches a row
            // whose mayor_dia_ex_max is 6.35.
            double diam = Math.Round(diameter, 3);
            try
            {                
                // Returns the first row in list order that is large enough, not the closest one;
                // when no row is, First throws and the catch returns null.
                return lst_data.First(s => s.mayor_dia_ex_max >= diam);
            }
            catch (Exception)
            {
                return null;
            }
            

        }
        public WorkSheet getRecordToDrawing(bool inte, string size, string designation, string _class)
        {
            if (inte) 
            { 
                // Grouping by size and taking the first leaves the first matching row; no match
                // gives null.
                return lst_data.Where(s => s.size.ToString() == size.ToString() && s.designation.ToString() == designation && s.class_i.ToString() == _class).ToList()
                    .GroupBy(d => d.size)
                    .Select(d => d.First()).ToList().FirstOrDefault();
            }
            else
            {
                return lst_data.Where(s => s.size.ToString() == size && s.designation.ToString() == designation && s.class_e.ToString() == _class).ToList()
                    .GroupBy(d => d.size)
                    .Select(d => d.First()).ToList().FirstOrDefault();
            }
        }

    }
}
