/*
 * A cell wrapping a nested table, starting with zero borders.
 */
namespace DataModel.Pdf.Base
{
    public class PdfTableCell : PdfCell
    {
        public PdfTableCell(PdfTable table) : base(table) { }
    }
}
