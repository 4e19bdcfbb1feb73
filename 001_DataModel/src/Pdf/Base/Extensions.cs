/*
 * Adds Document helpers that lay out PdfTable sequences in two side-by-side columns per page and
 * write a centred page title. AddPageTitle returns the vertical space the title used. Callers can
 * pass that as titleOffset to RenderColumns, so the columns on the first page start below the
 * title, while later pages use a fixed 5-point offset.
 */
using iTextSharp.text;
using iTextSharp.text.pdf;
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Pdf.Base
{
    public static class Extensions
    {
        /// <summary>
        /// Single-table form; the one table is also the last, so separatePages never adds a page.
        /// </summary>
        public static void RenderColumns(this Document document, PdfTable table, PdfContentByte content, float titleOffset, bool separatePages)
        {
            document.RenderColumns(new[] { table }, content, titleOffset, separatePages);
        }

        public static void RenderColumns(this Document document, IEnumerable<PdfTable> tables, PdfContentByte content, float titleOffset, bool separatePages)
        {
            ColumnText ct = new(content);
            // Each column is half the content width minus 10 points, which leaves a 20-point
            // gutter. For example, Left 36 and Right 559 give a width of 251.5 and columns
            // spanning 36–287.5 and 307.5–559.
            float calcWidth = ((document.Right - document.Left) / 2) - 10;
            float[][] columns = {
                new float[] { document.Left, document.Left + calcWidth},
                new float[] { document.Right - calcWidth, document.Right}
            };
            // title stays true until the first page break, so only the first page reserves
            // titleOffset and later pages reserve 5 points.
            bool title = true;
            int column = 0, tableIndex = 0;
            foreach (PdfTable t in tables)
            {
                // Marks the last table so that no trailing blank page or column switch leaves an
                // empty page.
                bool isLastTable = tableIndex == tables.Count() - 1;
                ct.AddElement(t);
                bool hasMoreText;
                do
                {
                    float currentTitleOffset = title ? titleOffset : 5;
                    float[] col = columns[column];
                    // ct keeps whatever did not fit, so each new SetSimpleColumn continues the
                    // same table where it stopped.
                    ct.SetSimpleColumn(col[0], document.Bottom, col[1], document.Top - currentTitleOffset);
                    // When part of the table overflows, it continues in the right column, and
                    // after the right column on the left column of a new page.
                    hasMoreText = ColumnText.HasMoreText(ct.Go());
                    if (hasMoreText)
                    {
                        column++;
                        if (column > 1)
                        {
                            document.NewPage();
                            column = 0;
                            title = false;
                        }
                    }
                } while (hasMoreText);
                // Decides where the next table starts. A table ending in the right column is
                // followed by a new page. A table ending in the left column is followed by the
                // right column, unless separatePages forces a new page.
                if (column == 1)
                {
                    if (!isLastTable)
                    {
                        document.NewPage();
                        column = 0;
                    }
                }
                else
                {
                    column = 1;
                    if (separatePages && !isLastTable)
                    {
                        document.NewPage();
                        column = 0;
                    }
                }
                tableIndex++;
            }
        }

        /// <summary>
        /// Returns the title's glyph height (ascent minus descent at 15 points) plus its 10-point
        /// spacing before and 5-point spacing after.
        /// </summary>
        public static float AddPageTitle(this Document document, string title)
        {
            Paragraph p = new(new Phrase(title, BaseFonts.PageTitleFont)) { SpacingBefore = 10f, SpacingAfter = 5f, Alignment = Element.ALIGN_CENTER };
            document.Add(p);
            float ascent = BaseFonts.PageTitleFont.BaseFont.GetAscentPoint(title, BaseFonts.PageTitleFont.Size);
            float descent = BaseFonts.PageTitleFont.BaseFont.GetDescentPoint(title, BaseFonts.PageTitleFont.Size);
            return ascent - descent + p.SpacingBefore + p.SpacingAfter;
        }
    }
}
