/*
 * Groups an optional font with optional horizontal and vertical alignment. Equality rests on a
 * string key that joins the font's key and both alignments, so equal styles collapse into one
 * CellFormat when the workbook is saved.
 */
using DocumentFormat.OpenXml.Spreadsheet;

namespace RalteVik.OpenXml;

public class CellStyle(Font? font = null, HorizontalAlignmentValues? horizontalAlignment = null, VerticalAlignmentValues? verticalAlignment = null)
{
    public Font? Font { get; } = font;
    public HorizontalAlignmentValues? HorizontalAlignment { get; } = horizontalAlignment;
    public VerticalAlignmentValues? VerticalAlignment { get; } = verticalAlignment;
    /// <summary>
    /// Set by CreateCellStyles during saving and 0 until then; FillSheet copies it into the cell's
    /// StyleIndex.
    /// </summary>
    public int CellStyleIndex { get; set; }

    public override int GetHashCode()
    {
        return ToString().GetHashCode();
    }

    public override string ToString()
    {
        // A missing part becomes NULL in the key, so a style whose only setting is a bold size 12
        // font gives True:12:NULL:NULL:NULL.
        var fontValue = Font?.ToString()??"NULL";
        var horizontalAlignmentValue = HorizontalAlignment != null ? HorizontalAlignment.Value.ToString() : "NULL";
        var verticalAlignmentValue = VerticalAlignment != null ? VerticalAlignment.Value.ToString() : "NULL";
        return fontValue + ":" + horizontalAlignmentValue + ":" + verticalAlignmentValue;
    }

    public override bool Equals(object? obj)
    {
        int thisCode = GetHashCode();
        int? objCode = obj?.GetHashCode();
        return thisCode == objCode;
    }
}
