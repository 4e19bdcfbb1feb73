/*
 * Base cell for the PDF tables here. It wraps an iTextSharp PdfPCell around either a text phrase
 * or a nested table and starts with zero border width. Its fluent setters each assign one PdfPCell
 * property and return the same cell, so layout calls can be chained. Render marks a cell that
 * PdfRow.GetVisibleCells leaves out while still counting its colspan.
 */
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace DataModel.Pdf.Base
{
    public abstract class PdfCell : PdfPCell
    {
        /// <summary>
        /// A standard width for callers to pass to the SetBorderWidth setters; construction itself
        /// uses zero.
        /// </summary>
        public static float DefaultBorderWidth => 0.5f;
        /// <summary>
        /// Overridden as an auto-property that keeps its own value, starting at 0.
        /// </summary>
        public override int Border { get; set; }
        /// <summary>
        /// When false, PdfRow.GetVisibleCells skips this cell but counts its colspan as covered.
        /// </summary>
        public bool Render { get; set; } = true;

        protected PdfCell(string text, Font font) : base(new Phrase(text, font))
        {
            // Cells start without borders; borders are added per side through the setters below.
            SetBorderWidth(0f);
        }

        protected PdfCell(PdfPTable table) : base(table)
        {
            SetBorderWidth(0f);
        }

        /// <summary>
        /// Like every setter here, it returns this, so calls chain, for example new
        /// PdfTextCell(text).SetColspan(2).SetPadding(1).
        /// </summary>
        public PdfCell SetRowspan(int rowspan)
        {
            Rowspan = rowspan;
            return this;
        }

        public PdfCell SetColspan(int colspan)
        {
            Colspan = colspan;
            return this;
        }

        /// <summary>
        /// Sets all four sides at once; a later side-specific setter overrides only its own side.
        /// </summary>
        public PdfCell SetBorderWidth(float width)
        {
            BorderWidth = width;
            return this;
        }

        public PdfCell SetBorderWidthLeft(float width)
        {
            BorderWidthLeft = width;
            return this;
        }

        public PdfCell SetBorderWidthRight(float width)
        {
            BorderWidthRight = width;
            return this;
        }

        public PdfCell SetBorderWidthTop(float width)
        {
            BorderWidthTop = width;
            return this;
        }

        public PdfCell SetBorderWidthBottom(float width)
        {
            BorderWidthBottom = width;
            return this;
        }

        /// <summary>
        /// Passed straight through to PdfPCell, which takes rotations in multiples of 90 degrees.
        /// </summary>
        public PdfCell SetRotation(int rotation)
        {
            Rotation = rotation;
            return this;
        }

        public PdfCell SetVerticalAlign(int alignment)
        {
            VerticalAlignment = alignment;
            return this;
        }

        public PdfCell SetHorizontalAlign(int alignment)
        {
            HorizontalAlignment = alignment;
            return this;
        }

        public PdfCell SetPadding(float padding)
        {
            Padding = padding;
            return this;
        }

        public PdfCell SetPaddingLeft(float padding)
        {
            PaddingLeft = padding;
            return this;
        }

        public PdfCell SetPaddingRight(float padding)
        {
            PaddingRight = padding;
            return this;
        }

        public PdfCell SetPaddingTop(float padding)
        {
            PaddingTop = padding;
            return this;
        }

        public PdfCell SetPaddingBottom(float padding)
        {
            PaddingBottom = padding;
            return this;
        }

        public PdfCell SetRender(bool render)
        {
            Render = render;
            return this;
        }
    }
}
