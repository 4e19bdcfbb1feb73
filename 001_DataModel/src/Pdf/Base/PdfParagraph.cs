/*
 * A Paragraph with fluent setters for spacing and alignment, each returning the same paragraph.
 * The constructor passes the text through a UTF-8 encode and decode, which leaves a well-formed
 * string unchanged; a null text throws.
 */
using iTextSharp.text;
using System.Text;

namespace DataModel.Pdf.Base
{
    public class PdfParagraph : Paragraph
    {
        public PdfParagraph(string text, Font font) : base(new UTF8Encoding().GetString(new UTF8Encoding().GetBytes(text)), font) { } // Must be converted to UTF-8

        public PdfParagraph SetSpacingAfter(float spacing)
        {
            SpacingAfter = spacing;
            return this;
        }

        public PdfParagraph SetSpacingBefore(float spacing)
        {
            SpacingBefore = spacing;
            return this;
        }

        public PdfParagraph SetAlignment(int alignment)
        {
            Alignment = alignment;
            return this;
        }
    }
}
