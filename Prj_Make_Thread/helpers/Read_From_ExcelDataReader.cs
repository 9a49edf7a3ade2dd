/*
 * Reads the same workbook layout through ExcelDataReader without keeping a connection. Each call
 * reopens the file read-only, loads the whole workbook with AsDataSet and looks the sheet up by
 * name. Columns are addressed by zero-based index, and the first three rows of a thread sheet are
 * skipped. Numeric cells go through ConvertToDouble, so blank or non-numeric cells become 0
 * instead of throwing. A missing sheet name raises ArgumentException.
 */
using Prj_Make_Thread.dtos;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using ExcelDataReader;
using System.Runtime.CompilerServices;

namespace Prj_Make_Thread.helpers
{
    public class Read_From_ExcelDataReader
    {
        public string _pathExcelFile;

        /// <summary>
        /// Only stores the path; the file is not opened until a read method runs, so a bad path
        /// surfaces there.
        /// </summary>
        public Read_From_ExcelDataReader(string path)
        {
            try
            {
                this._pathExcelFile = path;
                System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance);
            }
            catch (Exception e)
            {
                throw e;
            }
        }
        public string PathExcelFile
        {
            get
            {
                return this._pathExcelFile;
            }
        }

        public List<string> getExcel_Sheets_Names()
        {
            List<string> lst = new List<string>();

            try
            {

                using (var stream = File.Open(_pathExcelFile, FileMode.Open, FileAccess.Read))
                {
                    // Auto-detect format, supports:
                    //  - Binary Excel files (2.0-2003 format; *.xls)
                    //  - OpenXml Excel files (2007 format; *.xlsx, *.xlsb)
                    using (var reader = ExcelReaderFactory.CreateReader(stream))
                    {
                        // AsDataSet loads every sheet, so even listing the names reads the entire
                        // workbook.
                        var result = reader.AsDataSet();



                        foreach (DataTable table in result.Tables)
                        {
                            lst.Add(table.TableName);
                        }
                    }
                }

                return lst;
            }
            catch (Exception e)
            {
                throw e;
            }
        }


        public List<WorkSheet> Read_file_not_taper(string sheetName)
        {
            try
            {
                List<WorkSheet> lstWorkSheet = new List<WorkSheet>();

                using (var stream = File.Open(_pathExcelFile, FileMode.Open, FileAccess.Read))
                {
                    using (var reader = ExcelReaderFactory.CreateReader(stream))
                    {
                        var result = reader.AsDataSet();

                        // Lookup is by DataTable name, and an unknown name returns null rather
                        // than throwing, hence the explicit check.
                        var sheet = result.Tables[sheetName];

                        if (sheet == null)
                        {
                            throw new ArgumentException($"Sheet '{sheetName}' not found in the workbook.");
                        }
                        // Extract data from the specified sheet (equivalent to ds.Tables[0])
                        for (int i = 3; i < sheet.Rows.Count; i++)
                        {
                            // The loop starts at 3 to skip the three header rows, because with
                            // AsDataSet's default configuration row 0 is the first sheet row.
                            // Index n is sheet column n+1, so row[2] is column C.
                            DataRow row = sheet.Rows[i];

                            // Crear un objeto WorkSheet y asignar los valores con validaciones
                            WorkSheet workSheet = new WorkSheet
                            {
                                size = row[0]?.ToString(),
                                designation = row[2]?.ToString(),
                                pitch = ConvertToDouble(row[4]),
                                class_e = row[5]?.ToString(),
                                mayor_dia_ex_max = ConvertToDouble(row[6]),
                                mayor_dia_ex_min = ConvertToDouble(row[7]),
                                minor_dia_ex_max = ConvertToDouble(row[10]),
                                minor_dia_ex_min = ConvertToDouble(row[11]),
                                class_i = row[13]?.ToString(),
                                minor_dia_int_max = ConvertToDouble(row[14]),
                                minor_dia_int_min = ConvertToDouble(row[15]),
                                mayor_dia_int_max = ConvertToDouble(row[18]),
                                mayor_dia_int_min = ConvertToDouble(row[19])
                            };



                            // Agregar a la lista
                            lstWorkSheet.Add(workSheet);
                        }
                    }
                }

                return lstWorkSheet;
            }
            catch (Exception e)
            {
                throw e;
            }
        }

        /// <summary>A taper sheet: the designation in the second column, and no classes.</summary>
        public List<WorkSheet> Read_types_taper(string sheetName)
        {
            using (var stream = File.Open(_pathExcelFile, FileMode.Open, FileAccess.Read))
            using (var reader = ExcelReaderFactory.CreateReader(stream))
            {
                // The ?? throw gives the same missing-sheet error as the other readers in one
                // expression.
                var sheet = reader.AsDataSet().Tables[sheetName] ?? throw new ArgumentException($"Sheet '{sheetName}' not found in the workbook.");
                // Skip(3) drops the header rows, matching the loop start of 3 in
                // Read_file_not_taper.
                return sheet.Rows.Cast<DataRow>().Skip(3).Select(row => new WorkSheet
                {
                    size = row[0]?.ToString(),
                    designation = row[1]?.ToString(),
                    pitch = ConvertToDouble(row[4]),
                    class_e = "",
                    mayor_dia_ex_max = ConvertToDouble(row[6]),
                    mayor_dia_ex_min = ConvertToDouble(row[7]),
                    minor_dia_ex_max = ConvertToDouble(row[10]),
                    minor_dia_ex_min = ConvertToDouble(row[11]),
                    class_i = "",
                    minor_dia_int_max = ConvertToDouble(row[14]),
                    minor_dia_int_min = ConvertToDouble(row[15]),
                    mayor_dia_int_max = ConvertToDouble(row[18]),
                    mayor_dia_int_min = ConvertToDouble(row[19])
                }).ToList();
            }
        }

        /// <summary>
        /// TryParse uses the current culture, which LangHelper.ChangeLanguage sets. A null cell,
        /// empty text or any text that does not parse yields 0, so a missing value and a real zero
        /// look the same to callers.
        /// </summary>
        private double ConvertToDouble(object cellValue)
        {
            // Comprueba si el valor puede convertirse a double
            if (double.TryParse(cellValue?.ToString(), out double result))
            {
                return result; // Retorna el valor convertido
            }

            return 0; // Si no se puede convertir, retorna 0
        }
        /// <summary>
        /// Reads cell A1 of the named sheet and splits it on single spaces; a sheet with no rows
        /// makes Rows[0] throw.
        /// </summary>
        public string[] ReadMesureType(string sheet)
        {
            try
            {
                using (var stream = File.Open(_pathExcelFile, FileMode.Open, FileAccess.Read))
                {
                    // Create a reader based on the file extension
                    using (var reader = ExcelReaderFactory.CreateReader(stream))
                    {
                        var result = reader.AsDataSet();

                        var sheetTable = result.Tables[sheet];

                        if (sheetTable == null)
                        {
                            throw new ArgumentException($"Sheet '{sheet}' not found in the workbook.");
                        }

                        // Assuming ds.Tables[0].Rows[0][0].ToString() contains a string separated by spaces
                        var cellValue = sheetTable.Rows[0][0]?.ToString();
                        // A null cell value gives an empty array instead of a
                        // NullReferenceException.
                        var values = cellValue?.Split(' ') ?? Array.Empty<string>();

                        return values;
                    }
                }
            }
            catch (Exception e)
            {
                throw e;
            }
        }

    }
}
