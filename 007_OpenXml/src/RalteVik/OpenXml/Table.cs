/*
 * Collects a table's rows and numbers each new row by its position, shifted so the first row lands
 * on FirstRow.
 */
using System.Collections.Generic;

namespace RalteVik.OpenXml
{
    public class Table
    {
        internal List<Row> Rows { get; } = new List<Row>();

        internal Table(int? firstRow)
        {
            FirstRow = firstRow;
        }

        public int? FirstRow { get; }

        public int RowsCount
        {
            get
            {
                return Rows.Count;
            }
        }

        public Row AddRow()
        {
            var rowNumber = Rows.Count + 1;
            // A null FirstRow, or one of 1 or less, keeps numbering from 1. With FirstRow 5, the
            // third row gets 3 + 4 = 7.
            if (FirstRow > 1)
                rowNumber = rowNumber + (FirstRow.Value - 1);

            var row = new Row(rowNumber);
            Rows.Add(row);
            return row;
        }
    }
}
