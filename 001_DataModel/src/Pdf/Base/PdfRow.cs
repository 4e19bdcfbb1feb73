/*
 * One table row as a list of PdfCell. GetVisibleCells walks the cells with a column cursor that
 * each cell's colspan advances. It keeps cells that start in a visible column and have Render set,
 * counts the colspan of those without it, and throws when the rendered and hidden spans differ
 * from the number of visible columns.
 */
using iTextSharp.text.pdf;
using System;
using System.Collections.Generic;
using System.Linq;

namespace DataModel.Pdf.Base
{
    public class PdfRow : List<PdfCell>
    {
        internal List<PdfPCell> GetVisibleCells(IList<PdfColumn> columns)
        {
            if (this.Sum(c => c.Colspan) < columns.Count(c => c.IsVisible))
            {
                throw new Exception("Row cells count is lower than table columns count.");
            }
            List<PdfPCell> visibleCells = new();
            int column = 0, hidden = 0;
            for (int i = 0; i < Count; i++)
            {
                PdfCell cell = this[i];
                // A cell starting in a hidden column is dropped, and its colspan is not counted.
                if (columns[column].IsVisible)
                {
                    if (cell.Render)
                    {
                        visibleCells.Add(cell);
                    }
                    else
                    {
                        hidden += cell.Colspan;
                    }
                    column += cell.Colspan - 1;
                }
                column++;
            }
            if (visibleCells.Sum(c => c.Colspan) + hidden != columns.Count(c => c.IsVisible))
            {
                throw new Exception("Row cells count does not match table columns count.");
            }
            return visibleCells;
        }
    }
}
