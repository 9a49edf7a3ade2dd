/*
 * Holds one Inventor application object, found lazily or set by the caller, plus a
 * reflection-based converter from a typed list to a DataTable.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Reflection;

namespace Prj_Common
{
    public static class Common
    {
        private static Inventor.Application _app;

        /// <summary>The running Inventor, looked up on first use.</summary>
        public static Inventor.Application app
        {
            // The first read looks up a running Inventor. If the lookup gives nothing usable, the
            // `as` cast leaves the field null and the next read tries again.
            get { return _app ?? (_app = Marshal2.GetActiveObject("Inventor.Application") as Inventor.Application); }
            // Setting the property supplies the instance directly, and the lookup is then skipped.
            set { _app = value; }
        }

        /// <summary>One column per public property of T, one row per item.</summary>
        public static DataTable ConvertToDataTable<T>(List<T> items)
        {
            DataTable table = new DataTable(typeof(T).Name);
            PropertyInfo[] properties = typeof(T).GetProperties(BindingFlags.Public | BindingFlags.Instance);
            foreach (PropertyInfo property in properties)
            {
                // DataTable columns cannot be Nullable<T>, so an int? property becomes an int
                // column.
                table.Columns.Add(property.Name, Nullable.GetUnderlyingType(property.PropertyType) ?? property.PropertyType);
            }
            foreach (T item in items)
            {
                DataRow row = table.NewRow();
                foreach (PropertyInfo property in properties)
                {
                    // Null property values are stored as DBNull.Value, which DataRow requires for
                    // an empty cell.
                    row[property.Name] = property.GetValue(item) ?? DBNull.Value;
                }
                table.Rows.Add(row);
            }
            return table;
        }
    }
}
