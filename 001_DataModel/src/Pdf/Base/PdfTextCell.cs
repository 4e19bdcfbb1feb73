/*
 * Adds a constructor that uses BaseFonts.TextFont, the 9-point regular font.
 */
namespace DataModel.Pdf.Base
{
    public partial class PdfTextCell : PdfCell
    {
        public PdfTextCell(object text) : this(text, BaseFonts.TextFont) { }
    }
}
