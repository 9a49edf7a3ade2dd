// Stand-in for ExcelDataReader.DataSet: reads every sheet of a workbook into a DataSet, one table per
// sheet named after it, one untyped column per field (Column0, Column1, ...), no header row.
using System.Data;

namespace ExcelDataReader
{
    public static class ExcelDataReaderExtensions
    {
        public static DataSet AsDataSet(this IExcelDataReader self)
        {
            var result = new DataSet();
            self.Reset();
            do
            {
                var table = result.Tables.Add(self.Name);
                while (self.Read())
                {
                    while (table.Columns.Count < self.FieldCount) table.Columns.Add("Column" + table.Columns.Count, typeof(object));
                    var row = table.NewRow();
                    for (var i = 0; i < self.FieldCount; i++) row[i] = self.GetValue(i) ?? System.DBNull.Value;
                    table.Rows.Add(row);
                }
            } while (self.NextResult());
            return result;
        }
    }
}
