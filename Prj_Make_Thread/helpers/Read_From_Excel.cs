/*
 * Reads thread tables from an Excel workbook through the ACE OLE DB provider. The constructor
 * opens one connection that every later call reuses. With HDR=No the provider names the columns
 * F1, F2 and so on, and the first row counts as data. Each sheet holds a units line in cell A1 and
 * three header rows before the thread rows. The two table readers drop those three rows and map
 * selected columns into WorkSheet objects. The taper variant takes the designation from the second
 * column and leaves both classes empty.
 */
using Prj_Make_Thread.dtos;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Linq;
using System.Text;

namespace Prj_Make_Thread.helpers
{
    public class Read_From_Excel
    {

        public string _pathExcelFile;

        private OleDbConnection OledbConn;
        private OleDbCommand OledbCmd;

        /// <summary>
        /// Because the connection opens here, a missing file or absent provider fails in the
        /// constructor rather than on the first read.
        /// </summary>
        public Read_From_Excel(string path)
        {
            try
            {
                // Makes the code-page encodings of CodePagesEncodingProvider available through
                // Encoding.
                System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance);
                this._pathExcelFile = path;
                string sConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + _pathExcelFile + ";Extended Properties='Excel 12.0;HDR=No;'";

                // The connection stays open for the object's lifetime, and every method below
                // queries through it.
                OledbConn = new OleDbConnection(sConnectionString);

                OledbCmd = new OleDbCommand();

                //Open the connection
                OledbConn.Open();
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
        public OleDbConnection conn
        {
            get
            {
                return this.OledbConn;
            }
        }

        // Sheet names cannot contain brackets, so removing them keeps the name inside the identifier
        private static string CleanSheetName(string sheet)
        {
            return sheet?.Replace("[", "").Replace("]", "");
        }

        /// <summary>
        /// Lists the workbook's tables from the OLE DB schema, where sheet names end in '$' and are
        /// quoted when they contain spaces. Those characters are removed so the names can be passed
        /// back to the readers.
        /// </summary>
        public List<string> getExcel_Sheets_Names()
        {
            List<string> lst = new List<string>();
            DataTable worksheets;
            worksheets = OledbConn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, null);

            foreach (DataRow drSheet in worksheets.Rows)
            {
                lst.Add(drSheet["TABLE_NAME"].ToString().Replace("$", "").Replace("'", ""));
            }


            return lst;
        }
        public string[] ReadMesureType(string sheet)
        {
            try
            {
                // Selects only A1; with HDR=No its single column is F1.
                OleDbDataAdapter MyCommand = new OleDbDataAdapter("Select F1 from [" + CleanSheetName(sheet) + "$A1:A1] ", OledbConn);




                //// create DataSet
                DataSet ds = new DataSet();

                //// Filling the DataSet.
                MyCommand.Fill(ds);

              
                // Splits the A1 text on single spaces, so two spaces in a row yield an empty
                // element. A sheet with no first row makes Rows[0] throw.
                string[] values = ds.Tables[0].Rows[0][0].ToString().Split(' ');
                return values;

            }
            catch (Exception e)
            {
                throw e;
            }
        }


        public List<WorkSheet> Read_file_not_taper(string sheet)
        {
            try
            {
                List<WorkSheet> lstWorkSheet = new List<WorkSheet>();

                // Only the columns used below are fetched. F numbering starts at 1, so F3 is
                // column C.
                OleDbDataAdapter MyCommand = new OleDbDataAdapter("Select F1, F3, F5, F6, F7, F8, F11, F12, F14, F15, F16, F19, F20 from [" + CleanSheetName(sheet) + "$] ", OledbConn);


                //Obtengo informacion del schema de la tabla, necesario cuando se trata de importar columnas con data object
                DataTable dtSchema = OledbConn.GetSchema();
                // The mapping names the filled table after the sheet, but the code below reads it
                // as Tables[0].
                MyCommand.TableMappings.Add("Table", sheet);

                //// create DataSet
                DataSet ds = new DataSet();

                //// Filling the DataSet.
                MyCommand.Fill(ds);

                // Removes the three header rows; a sheet with fewer than three rows throws here.
                // Rows filled by the adapter are Unchanged, so Delete only marks them, and indexes
                // 0 to 2 keep pointing at the first rows until AcceptChanges drops them.
                ds.Tables[0].Rows[0].Delete();
                ds.Tables[0].Rows[1].Delete();
                ds.Tables[0].Rows[2].Delete();
                ds.Tables[0].AcceptChanges();
                List<WorkSheet> workSheets = (from DataRow dr in ds.Tables[0].Rows


                                              select new WorkSheet
                                              {
                                                  size = string.IsNullOrWhiteSpace(dr["F1"].ToString()) ? "" : dr["F1"].ToString(),
                                                  designation = string.IsNullOrWhiteSpace(dr["F3"].ToString()) ? "" : dr["F3"].ToString(),
                                                  pitch = string.IsNullOrWhiteSpace(dr["F5"].ToString()) ? 0.0 : Convert.ToDouble(dr["F5"]),
                                                  class_e = string.IsNullOrWhiteSpace(dr["F6"].ToString()) ? "" : dr["F6"].ToString(),
                                                  mayor_dia_ex_max = string.IsNullOrWhiteSpace(dr["F7"].ToString()) ? 0.0 : Convert.ToDouble(dr["F7"]),
                                                  mayor_dia_ex_min = string.IsNullOrWhiteSpace(dr["F8"].ToString()) ? 0.0 : Convert.ToDouble(dr["F8"]),

                                                  minor_dia_ex_max = string.IsNullOrWhiteSpace(dr["F11"].ToString()) ? 0.0 : Convert.ToDouble(dr["F11"]),
                                                  minor_dia_ex_min = string.IsNullOrWhiteSpace(dr["F12"].ToString()) ? 0.0 : Convert.ToDouble(dr["F12"]),
                                                  class_i = string.IsNullOrWhiteSpace(dr["F14"].ToString()) ? "" : dr["F14"].ToString(),
                                                  mayor_dia_int_min = string.IsNullOrWhiteSpace(dr["F15"].ToString()) ? 0.0 : Convert.ToDouble(dr["F15"]),
                                                  mayor_dia_int_max = string.IsNullOrWhiteSpace(dr["F16"].ToString()) ? 0.0 : Convert.ToDouble(dr["F16"]),
                                                  minor_dia_int_min = string.IsNullOrWhiteSpace(dr["F19"].ToString()) ? 0.0 : Convert.ToDouble(dr["F19"]),
                                                  minor_dia_int_max = string.IsNullOrWhiteSpace(dr["F20"].ToString()) ? 0.0 : Convert.ToDouble(dr["F20"]),
                                              }).ToList();


                return workSheets;

            }
            catch (Exception e)
            {
                throw e;
            }
        }
        /// <summary>
        /// Taper variant: every column is fetched with Select *, and class_e and class_i are always
        /// empty. The A1 query in ReadMesureType runs first, so a sheet with no first row fails
        /// there.
        /// </summary>
        public List<WorkSheet> Read_types_taper(string sheet)
        {
            try
            {
                string[] MesureType = ReadMesureType(sheet);
                List<WorkSheet> lstWorkSheet = new List<WorkSheet>();

                OleDbDataAdapter MyCommand = new OleDbDataAdapter("Select * from[" + CleanSheetName(sheet) + "$] ", OledbConn);


                //Obtengo informacion del schema de la tabla, necesario cuando se trata de importar columnas con data object
                DataTable dtSchema = OledbConn.GetSchema();
                MyCommand.TableMappings.Add("Table", sheet);

                //// create DataSet
                DataSet ds = new DataSet();

                //// Filling the DataSet.
                MyCommand.Fill(ds);

                ds.Tables[0].Rows[0].Delete();
                ds.Tables[0].Rows[1].Delete();
                ds.Tables[0].Rows[2].Delete();
                ds.Tables[0].AcceptChanges();
                List<WorkSheet> workSheets = (from DataRow dr in ds.Tables[0].Rows


                                              select new WorkSheet
                                              {
                                                  // Designation comes from F2 here rather than F3; the
                                                  // numeric columns match those of
                                                  // Read_file_not_taper.
                                                  size = string.IsNullOrWhiteSpace(dr["F1"].ToString()) ? "" : dr["F1"].ToString(),
                                                  designation = string.IsNullOrWhiteSpace(dr["F2"].ToString()) ? "" : dr["F2"].ToString(),
                                                  pitch = string.IsNullOrWhiteSpace(dr["F5"].ToString()) ? 0.0 : Convert.ToDouble(dr["F5"]),
                                                  class_e = "",
                                                  mayor_dia_ex_max = string.IsNullOrWhiteSpace(dr["F7"].ToString()) ? 0.0 : Convert.ToDouble(dr["F7"]),
                                                  mayor_dia_ex_min = string.IsNullOrWhiteSpace(dr["F8"].ToString()) ? 0.0 : Convert.ToDouble(dr["F8"]),

                                                  minor_dia_ex_max = string.IsNullOrWhiteSpace(dr["F11"].ToString()) ? 0.0 : Convert.ToDouble(dr["F11"]),
                                                  minor_dia_ex_min = string.IsNullOrWhiteSpace(dr["F12"].ToString()) ? 0.0 : Convert.ToDouble(dr["F12"]),
                                                  class_i = "",
                                                  mayor_dia_int_min = string.IsNullOrWhiteSpace(dr["F15"].ToString()) ? 0.0 : Convert.ToDouble(dr["F15"]),
                                                  mayor_dia_int_max = string.IsNullOrWhiteSpace(dr["F16"].ToString()) ? 0.0 : Convert.ToDouble(dr["F16"]),
                                                  minor_dia_int_min = string.IsNullOrWhiteSpace(dr["F19"].ToString()) ? 0.0 : Convert.ToDouble(dr["F19"]),
                                                  minor_dia_int_max = string.IsNullOrWhiteSpace(dr["F20"].ToString()) ? 0.0 : Convert.ToDouble(dr["F20"]),
                                              }).ToList();


                return workSheets;

            }
            catch (Exception e)
            {
                throw e;
            }
        }
    }

}
