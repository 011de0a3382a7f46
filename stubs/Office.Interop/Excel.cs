// Stand-in for Microsoft.Office.Interop.Excel, the COM automation interface of the Microsoft Excel program
// (a host program that cannot be had here; there is no COM). Only the members that
// DataClass.MyModule.ExportExcel uses, so that it compiles. Nothing implements these interfaces:
// creating Excel through its CLSID fails here. The question bank is exported by
// DataClass.DealAspose.DealAsposeExcel instead.
namespace Microsoft.Office.Interop.Excel
{
    internal enum XlWBATemplate { xlWBATWorksheet }

    internal interface Application
    {
        Workbooks Workbooks { get; }
        bool Visible { get; set; }
    }

    internal interface Workbooks
    {
        Workbook Add(object Template);
    }

    internal interface Workbook
    {
        Sheets Worksheets { get; }
    }

    internal interface Sheets
    {
        object this[object Index] { get; }
    }

    internal interface Worksheet
    {
        Range Cells { get; }
    }

    internal interface Range
    {
        object this[object RowIndex, object ColumnIndex] { get; set; }
        Interior Interior { get; }
        Font Font { get; }
    }

    internal interface Interior
    {
        object ColorIndex { get; set; }
    }

    internal interface Font
    {
        object Bold { get; set; }
    }
}
