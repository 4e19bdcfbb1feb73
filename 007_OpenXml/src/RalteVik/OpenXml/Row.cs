/*
 * Builds one spreadsheet row by appending cells left to right and giving each a single column
 * letter, A through Z. The letter comes from how many columns the existing cells already occupy,
 * with their colspans counted. That position is recalculated from the cell list on every add
 * instead of being stored, so the cells themselves are the only state.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalteVik.OpenXml
{
    public class Row
    {
        internal List<Cell> Cells { get; } = new List<Cell>();

        internal Row(int rowNumber)
        {
            RowNumber = rowNumber;
        }

        public int CellsCount
        {
            get
            {
                return Cells.Count;
            }
        }

	    public int CellsCountWithColspan
	    {
		    // The next free column minus one, which equals the number of columns the cells cover
		    // once spans are included.
		    get { return GetNextColumn() - 1; }
	    }

		public int RowNumber { get; }

        public Cell AddCell(string text, DocumentFormat.OpenXml.Spreadsheet.CellValues? cellTyle = default(DocumentFormat.OpenXml.Spreadsheet.CellValues?))
        {
            return AddCell(text, (CellStyle)null, cellTyle);
        }

        public Cell AddCell(string text, CellStyle cellStyle, DocumentFormat.OpenXml.Spreadsheet.CellValues? cellType = default(DocumentFormat.OpenXml.Spreadsheet.CellValues?))
        {
            var columnCount = GetNextColumn();
            // Column 26 is Z, and the letter arithmetic below cannot produce two-letter names, so
            // a 27th column is rejected.
            if (columnCount > 26)
                throw new InvalidOperationException("Exceeded cells limit in row.");

            var columnName = $"{(char)(('A') + columnCount - 1)}";

            var cell = new Cell(text, RowNumber, columnName, cellType ?? DocumentFormat.OpenXml.Spreadsheet.CellValues.String);
            cell.CellStyle = cellStyle;
            Cells.Add(cell);
            return cell;
        }

        private int GetNextColumn()
        {
            var columnCount = Cells.Count;
            // Each cell spanning more than one column adds its extra columns; a null colspan fails
            // the comparison and is skipped. For example, cells with colspans null and 3 give 2 +
            // 2 + 1 = 5, so the next cell goes in column E.
            var colspan = Cells.Where(x => x.Colspan > 1).Sum(x => x.Colspan.Value - 1);
            return columnCount + colspan + 1;
        }
    }
}
