/*
 * A named worksheet that keeps its tables and column entries in the order they were added.
 * AddTable and AddColumn create the object, store it and return it, so callers fill it in
 * afterwards.
 */
using System.Collections.Generic;

namespace RalteVik.OpenXml
{
    public class Worksheet
    {
        internal List<Table> Tables { get; } = new List<Table>();
        internal List<Column> Columns { get; } = new List<Column>();

        internal Worksheet(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public int TablesCount
        {
            get
            {
                return Tables.Count;
            }
        }

        public int ColumnsCount
        {
            get
            {
                return Columns.Count;
            }
        }

        /// <summary>
        /// The firstRow value is handed to the table, which uses it to offset its row numbers; null
        /// starts at row 1.
        /// </summary>
        public Table AddTable(int? firstRow = null)
        {
            Table table = new Table(firstRow);
            Tables.Add(table);
            return table;
        }

        /// <summary>
        /// The number is not checked, so adding the same number twice stores two separate column
        /// entries.
        /// </summary>
        public Column AddColumn(int number)
        {
            Column c = new Column(number);
            Columns.Add(c);
            return c;
        }

        public override string ToString()
        {
            return Name;
        }
    }
}
