/*
 * Holds one cell's text, data type, position and optional style and colspan; ExcelFile joins
 * Column and Row into the cell reference, such as B4.
 */
using DocumentFormat.OpenXml.Spreadsheet;

namespace RalteVik.OpenXml;

public class Cell
{
    internal Cell(string text, int row, string column, CellValues cellType)
    {
        Text = text;
        Row = row;
        Column = column;
        CellType = cellType;
    }

    public string Text { get; set; }

    public int? Colspan { get; set; }

    public CellStyle? CellStyle { get; set; }

    public CellValues CellType { get; set; }

    public int Row { get; }
    public string Column { get; }

    public override string ToString()
    {
        return Text;
    }
}
