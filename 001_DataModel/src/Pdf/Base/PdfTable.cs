using iTextSharp.text;
using iTextSharp.text.pdf;
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Pdf.Base
{
    /// <summary>
    /// A full-width table built from columns: title rows spanning the table, a row of column
    /// headers and rows of cells, of which only the visible columns are printed.
    /// </summary>
    public class PdfTable : PdfPTable
    {
        public List<PdfColumn> Columns { get; }

        /// <summary>
        /// Only visible columns are part of the printed table.
        /// </summary>
        public int ColumnsCount => NumberOfColumns;

        public PdfTable(int columnsCount) : this(Enumerable.Repeat(1f, columnsCount).ToArray()) { }

        public PdfTable(float[] widths) : this(widths.Select(w => new PdfColumn(string.Empty, w)).ToList()) { }

        public PdfTable(List<PdfColumn> columns) : base(columns.Where(c => c.IsVisible).Select(c => c.Width).ToArray())
        {
            Columns = columns;
            WidthPercentage = 100;
        }

        public PdfTable SetSpacingAfter(float spacing)
        {
            SpacingAfter = spacing;
            return this;
        }

        /// <summary>
        /// Adds a row with the title over all columns; each call adds another title row.
        /// </summary>
        public void SetTitle(string title) => SetTitle(title, BaseFonts.TextBoldFont);

        public void SetTitle(string title, Font font, int alignment = Element.ALIGN_CENTER)
        {
            AddCell(new PdfTextCell(title, font).SetColspan(ColumnsCount).SetHorizontalAlign(alignment).SetPaddingBottom(4f));
        }

        /// <summary>
        /// Adds the row of column headers, underlined. With repeat, the rows added so far (titles
        /// and headers) are repeated at the top of every page the table continues on.
        /// </summary>
        public void SetHeader(bool repeat)
        {
            foreach (PdfColumn column in Columns.Where(c => c.IsVisible))
            {
                AddCell(new PdfTextCell(column.Header, BaseFonts.SmallBoldFont)
                    .SetHorizontalAlign(column.Alignment)
                    .SetPaddingLeft(column.PaddingLeft)
                    .SetPaddingRight(column.PaddingRight)
                    .SetBorderWidthBottom(PdfCell.DefaultBorderWidth));
            }
            if (repeat)
            {
                SetHeaderRows(Rows.Count);
            }
        }

        public void SetHeaderRows(int count)
        {
            HeaderRows = count;
        }

        public void AddRow(PdfRow row) => AddRow(row, false);

        /// <summary>
        /// Adds the cells of the visible columns with the columns' paddings; drawBorderLine
        /// underlines the row.
        /// </summary>
        public void AddRow(PdfRow row, bool drawBorderLine)
        {
            List<PdfPCell> cells = row.GetVisibleCells(Columns);
            int column = 0;
            foreach (PdfCell cell in row)
            {
                if (Columns[column].IsVisible)
                {
                    cell.SetPaddingLeft(Columns[column].PaddingLeft).SetPaddingRight(Columns[column].PaddingRight);
                    if (drawBorderLine)
                    {
                        cell.SetBorderWidthBottom(PdfCell.DefaultBorderWidth);
                    }
                    column += cell.Colspan - 1;
                }
                column++;
            }
            cells.ForEach(AddCell);
        }
    }
}
