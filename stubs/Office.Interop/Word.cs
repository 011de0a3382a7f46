// Stand-in for Microsoft.Office.Interop.Word, the COM automation interface of the Microsoft Word program
// (a host program that cannot be had here; there is no COM). Only the members that DataClass.MyModule's
// paper export (shijuan, AddTableInWord, Make, baocun, panduan) uses, so that it compiles. Nothing
// implements these interfaces: creating Word through its CLSID fails here, and MyModule's catch blocks
// report that Office is missing.
namespace Microsoft.Office.Interop.Word
{
    /// <summary>
    /// These enum members take the default values 0, 1, 2 in order, but Word numbers several of
    /// them differently (wdAlignParagraphJustify is 3, wdLineStyleSingle is 1 and wdStory is 6 in
    /// Word, against 2, 0 and 0 here), so an integer cast to or from these enums does not match the
    /// Word library.
    /// </summary>
    internal enum WdPaperSize { wdPaperA3, wdPaperA4, wdPaperB5 }
    internal enum WdOrientation { wdOrientPortrait, wdOrientLandscape }
    internal enum WdParagraphAlignment { wdAlignParagraphLeft, wdAlignParagraphCenter, wdAlignParagraphJustify }
    internal enum WdDefaultTableBehavior { wdWord8TableBehavior }
    internal enum WdAutoFitBehavior { wdAutoFitWindow }
    internal enum WdRowAlignment { wdAlignRowCenter }
    internal enum WdPreferredWidthType { wdPreferredWidthPercent }
    internal enum WdLineStyle { wdLineStyleSingle, wdLineStyleDouble }
    internal enum WdUnits { wdStory }
    internal enum WdRecoveryType { wdPasteDefault }
    internal enum WdSaveFormat { wdFormatDocument }

    internal interface Application
    {
        Documents Documents { get; }
        Document ActiveDocument { get; }
        Selection Selection { get; }
        Window ActiveWindow { get; }
        bool Visible { get; set; }
        float CentimetersToPoints(float Centimeters);
        void Quit(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument);
    }

    internal interface Documents
    {
        Document Add(ref object Template, ref object NewTemplate, ref object DocumentType, ref object Visible);
    }

    internal interface Document
    {
        PageSetup PageSetup { get; }
        Paragraphs Paragraphs { get; }
        void SaveAs(ref object FileName, ref object FileFormat, ref object LockComments, ref object Password,
            ref object AddToRecentFiles, ref object WritePassword, ref object ReadOnlyRecommended, ref object EmbedTrueTypeFonts,
            ref object SaveNativePictureFormat, ref object SaveFormsData, ref object SaveAsAOCELetter, ref object Encoding,
            ref object InsertLineBreaks, ref object AllowSubstitutions, ref object LineEnding, ref object AddBiDiMarks);
        void Close(ref object SaveChanges, ref object OriginalFormat, ref object RouteDocument);
    }

    internal interface PageSetup
    {
        WdPaperSize PaperSize { get; set; }
        WdOrientation Orientation { get; set; }
        TextColumns TextColumns { get; }
        float TopMargin { get; set; }
        float BottomMargin { get; set; }
        float LeftMargin { get; set; }
        float RightMargin { get; set; }
    }

    internal interface TextColumns
    {
        void SetCount(int NumColumns);
    }

    internal interface Paragraphs
    {
        Paragraph Last { get; }
        Paragraph this[int Index] { get; }
    }

    internal interface Paragraph
    {
        Range Range { get; }
    }

    internal interface ParagraphFormat
    {
        float LineSpacing { get; set; }
        WdParagraphAlignment Alignment { get; set; }
    }

    internal interface Font
    {
        string Name { get; set; }
        float Size { get; set; }
        int Bold { get; set; }
    }

    internal interface Range
    {
        string Text { get; set; }
        int Bold { get; set; }
        Font Font { get; }
        ParagraphFormat ParagraphFormat { get; }
        Tables Tables { get; }
        void InsertFile(string FileName, ref object Range, ref object ConfirmConversions, ref object Link, ref object Attachment);
        void InsertParagraphAfter();
    }

    internal interface Selection
    {
        ParagraphFormat ParagraphFormat { get; }
        int EndKey(ref object Unit, ref object Extend);
        void PasteAndFormat(WdRecoveryType Type);
        void InsertParagraphAfter();
    }

    internal interface Window
    {
        Selection Selection { get; }
    }

    internal interface Tables
    {
        Table Add(Range Range, int NumRows, int NumColumns, ref object DefaultTableBehavior, ref object AutoFitBehavior);
    }

    internal interface Table
    {
        Rows Rows { get; }
        Borders Borders { get; }
        Range Range { get; }
        float PreferredWidth { get; set; }
        WdPreferredWidthType PreferredWidthType { get; set; }
        Cell Cell(int Row, int Column);
    }

    internal interface Rows
    {
        WdRowAlignment Alignment { get; set; }
    }

    internal interface Borders
    {
        WdLineStyle OutsideLineStyle { get; set; }
        WdLineStyle InsideLineStyle { get; set; }
    }

    internal interface Cell
    {
        Range Range { get; }
    }
}
