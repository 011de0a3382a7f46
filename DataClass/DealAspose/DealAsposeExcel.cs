using System.Data;
using System.IO;
using System.Windows.Forms;
using NPOI.HSSF.UserModel;
using NPOI.HSSF.Util;
using NPOI.SS.UserModel;

namespace DataClass.DealAspose
{
    /// <summary>
    /// 导出Excel（NPOI；.xls）
    /// </summary>
    public static class DealAsposeExcel
    {
        /// <summary>
        /// 把DataTable导出到用户选择的Excel文件：第一行为灰底粗体的列名
        /// </summary>
        public static void ExportExcel(DataTable dt)
        {
            if (dt == null || dt.Rows.Count == 0)
            {
                return;
            }
            SaveFileDialog sfd = new SaveFileDialog();
            sfd.Filter = "Excel文件(*.xls)|*.xls";
            sfd.FileName = "题库.xls";
            if (sfd.ShowDialog() != DialogResult.OK)
            {
                return;
            }
            HSSFWorkbook book = new HSSFWorkbook();
            ISheet sheet = book.CreateSheet("Sheet1");
            ICellStyle style = book.CreateCellStyle();
            style.FillForegroundColor = HSSFColor.Grey25Percent.Index;
            style.FillPattern = FillPattern.SolidForeground;
            IFont font = book.CreateFont();
            font.IsBold = true;
            style.SetFont(font);
            IRow head = sheet.CreateRow(0);
            for (int i = 0; i < dt.Columns.Count; i++)
            {
                ICell cell = head.CreateCell(i);
                cell.SetCellValue(dt.Columns[i].ColumnName);
                cell.CellStyle = style;
            }
            for (int i = 0; i < dt.Rows.Count; i++)
            {
                IRow row = sheet.CreateRow(i + 1);
                for (int j = 0; j < dt.Columns.Count; j++)
                {
                    row.CreateCell(j).SetCellValue(dt.Rows[i][j].ToString());
                }
            }
            using (FileStream fs = File.Create(sfd.FileName))
            {
                book.Write(fs);
            }
            MessageBox.Show("导出成功！", "提示！");
        }
    }
}
