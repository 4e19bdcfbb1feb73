/*
 * Writes the in-memory workbook model to an xlsx package. SaveToFile first builds one shared
 * stylesheet from the styled cells of all worksheets, then adds a worksheet part for each
 * Worksheet with its columns, cells and merged ranges. Fonts and cell formats are deduplicated by
 * value, and their stylesheet indexes are written back onto the Font and CellStyle objects, which
 * FillSheet later reads, so the stylesheet must exist before any sheet is filled. Index 0 of each
 * stylesheet collection is a default entry, so user entries start at 1.
 */
using System.Collections.Generic;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;

namespace RalteVik.OpenXml;

public class ExcelFile
{
    internal List<Worksheet> Worksheets { get; } = [];

    public Worksheet AddWorksheet(string name)
    {
        var worksheet = new Worksheet(name);
        Worksheets.Add(worksheet);
        return worksheet;
    }

    public void SaveToFile(string filePath)
    {
        // Create the document by creating a new SpreadsheetDocument
        using var spreadsheetDocument =
            SpreadsheetDocument.Create(filePath, SpreadsheetDocumentType.Workbook);

        // Add a WorkbookPart to the document.
        var workbookpart = spreadsheetDocument.AddWorkbookPart();
        workbookpart.Workbook = new Workbook();

        // Must run before the worksheet loop, because it assigns the CellStyleIndex values that
        // FillSheet writes into cells.
        var styles = CreateStylesheet(workbookpart);

        foreach (var worksheet in Worksheets)
        {
            CreateWorksheet(workbookpart, worksheet, styles);
        }

        workbookpart.Workbook.Save();
    }

    /// <summary>
    /// Besides fonts and cell formats, adds one empty Fill, Border and cell style format so that
    /// each of these collections has an entry at index 0.
    /// </summary>
    private List<CellStyle> CreateStylesheet(WorkbookPart workbookpart)
    {
        var stylesPart = workbookpart.AddNewPart<WorkbookStylesPart>();
        stylesPart.Stylesheet = new Stylesheet();
        var stylesheet = stylesPart.Stylesheet;

        // Fonts come first because CreateCellStyles reads the FontIndex values assigned here.
        CreateFonts(stylesheet);

        stylesheet.Fills = new Fills();
        stylesheet.Fills.AppendChild(new Fill());
        stylesheet.Fills.Count = 1;

        stylesheet.Borders = new Borders();
        stylesheet.Borders.AppendChild(new Border());
        stylesheet.Borders.Count = 1;

        stylesheet.CellStyleFormats = new CellStyleFormats();
        stylesheet.CellStyleFormats.AppendChild(new CellFormat());
        var cellStyles = CreateCellStyles(stylesheet);

        stylesheet.Save();
        return cellStyles;
    }

    /// <summary>
    /// Walks every cell of every table in order and adds one Font element per distinct Font value
    /// after the default font at index 0. Example: cells using fonts A, then B, then a copy equal
    /// to A give A index 1, B index 2 and the copy index 1 taken from A; Count becomes 3.
    /// </summary>
    private List<Font> CreateFonts(Stylesheet stylesheet)
    {
        stylesheet.Fonts = new Fonts();
        stylesheet.Fonts.AppendChild(new DocumentFormat.OpenXml.Spreadsheet.Font());
        List<Font> fonts = [];
        foreach (var font in Worksheets.SelectMany(x => x.Tables)
                     .SelectMany(x => x.Rows)
                     .SelectMany(x => x.Cells)
                     .Select(x => x.CellStyle?.Font)
                     .OfType<Font>())
        {
            // Contains uses Font.Equals, which compares hash codes of the string keys, so separate
            // instances with the same bold, size and color count as one font.
            if (fonts.Contains(font) == false)
            {
                var newFont = new DocumentFormat.OpenXml.Spreadsheet.Font();
                if (font.Bold == true)
                {
                    newFont.Bold = new Bold();
                }

                if (font.FontSize != null)
                {
                    newFont.FontSize = new FontSize { Val = font.FontSize.Value };
                }

                if (!string.IsNullOrEmpty(font.Color))
                {
                    newFont.Color = new DocumentFormat.OpenXml.Spreadsheet.Color { Rgb = font.Color };
                }

                stylesheet.Fonts.AppendChild(newFont);
                fonts.Add(font);
                // Set after Add, so the count equals this font's position in stylesheet.Fonts,
                // which already holds the default font.
                font.FontIndex = fonts.Count;
            }
            else
            {
                var equalFont = fonts.Find(x => x.Equals(font));
                font.FontIndex = equalFont!.FontIndex;
            }
        }

        // One extra entry for the default font added at the start.
        stylesheet.Fonts.Count = (uint)(fonts.Count + 1);
        return fonts;
    }

    /// <summary>
    /// Uses the same dedupe-and-index scheme as CreateFonts, but for CellFormats; FontId falls back
    /// to 0, the default font, when a style has no font.
    /// </summary>
    private List<CellStyle> CreateCellStyles(Stylesheet stylesheet)
    {
        stylesheet.CellFormats = new CellFormats();
        stylesheet.CellFormats.AppendChild(new CellFormat());
        List<CellStyle> cellStyles = [];
        foreach (var cellStyle in Worksheets.SelectMany(x => x.Tables)
                     .SelectMany(x => x.Rows)
                     .SelectMany(x => x.Cells)
                     .Select(x => x.CellStyle)
                     .OfType<CellStyle>())
        {
            if (cellStyles.Contains(cellStyle)==false)
            {
                var newCellStyle = new CellFormat
                {
                    FontId = (uint)(cellStyle.Font?.FontIndex ?? 0)
                };
                var cell = stylesheet.CellFormats.AppendChild(newCellStyle);
                // An Alignment child is added only when at least one direction is set; otherwise
                // the format carries just the font.
                if (cellStyle.VerticalAlignment != null || cellStyle.HorizontalAlignment != null)
                {
                    var align = new Alignment();
                    if (cellStyle.VerticalAlignment != null)
                    {
                        align.Vertical = new EnumValue<VerticalAlignmentValues>(cellStyle.VerticalAlignment.Value);
                    }

                    if (cellStyle.HorizontalAlignment != null)
                    {
                        align.Horizontal = new EnumValue<HorizontalAlignmentValues>(cellStyle.HorizontalAlignment.Value);
                    }

                    cell.AppendChild(align);
                }

                cellStyles.Add(cellStyle);
                cellStyle.CellStyleIndex = cellStyles.Count;
            }
            else
            {
                // Copying the first equal style's index means every equal instance carries the
                // same CellStyleIndex.
                var equalCellStyle = cellStyles.Find(x => x.Equals(cellStyle));
                cellStyle.CellStyleIndex = equalCellStyle!.CellStyleIndex;
            }
        }

        stylesheet.CellFormats.Count = (uint)(cellStyles.Count + 1);
        return cellStyles;
    }

    private void CreateWorksheet(WorkbookPart workbookpart, Worksheet item, List<CellStyle> styles)
    {
        var worksheetPart = InsertWorksheet(workbookpart, item.Name);
        var worksheet = worksheetPart.Worksheet;
        var sheetData = worksheet.GetFirstChild<SheetData>()
                        ?? worksheet.AppendChild(new SheetData());

        CreateColumns(item, worksheet);
        foreach (var table in item.Tables)
        {
            FillSheet(sheetData, table, styles);
        }

        // Appended after SheetData, which matches the element order SpreadsheetML expects for
        // mergeCells.
        CreateMergeCells(item, worksheet);
    }

    /// <summary>
    /// Emits one col element per Column, covering only that column number. A missing width becomes
    /// 5 and CustomWidth is always set. Hidden is written, as the negation of Visible, only when
    /// Visible was given. An empty Columns element is never added.
    /// </summary>
    private void CreateColumns(Worksheet item, DocumentFormat.OpenXml.Spreadsheet.Worksheet worksheet)
    {
        var columns = new Columns();
        var hasData = false;
        foreach (var column in item.Columns)
        {
            var xmlColumn = new DocumentFormat.OpenXml.Spreadsheet.Column
            {
                Min = (uint)column.Number,
                Max = (uint)column.Number
            };
            if (column.Visible != null)
            {
                xmlColumn.Hidden = !column.Visible.Value;
            }

            xmlColumn.CustomWidth = true;
            xmlColumn.Width = (uint)(column.Width ?? 5);
            columns.Append(xmlColumn);
            hasData = true;
        }

        if (hasData)
        {
            // Inserted at position 0 so that it comes before SheetData, as the schema requires.
            worksheet.InsertAt(columns, 0);
        }
    }

    /// <summary>
    /// Produces one merge range for each cell whose Colspan exceeds 1; a null Colspan compares as
    /// false. Example: a cell in column B with Colspan 3 on row number 4 gives B4:D4.
    /// </summary>
    private void CreateMergeCells(Worksheet item, DocumentFormat.OpenXml.Spreadsheet.Worksheet worksheet)
    {
        var mergeCells = new MergeCells();
        var hasData = false;
        foreach (var table in item.Tables)
        {
            foreach (var row in table.Rows)
            {
                foreach (var cell in row.Cells)
                {
                    if (cell.Colspan > 1)
                    {
                        var column = cell.Column;
                        var lastColumn = ShiftColumn(cell.Column, cell.Colspan.Value - 1);
                        mergeCells.Append(new MergeCell
                        {
                            Reference = new StringValue($"{column}{row.RowNumber}:{lastColumn}{row.RowNumber}")
                        });
                        hasData = true;
                    }
                }
            }
        }

        if (hasData)
        {
            worksheet.Append(mergeCells);
        }
    }

    /// <summary>
    /// Reads the letters as a bijective base-26 number (A=1, Z=26, AA=27), adds the offset and
    /// converts the result back. Example: Z with offset 1 is 27; (27-1)%26=0 gives A, then
    /// (27-1)/26=1 gives another A in front, so the result is AA.
    /// </summary>
    private static string ShiftColumn(string column, int offset)
    {
        var number = 0;
        foreach (var c in column.ToUpperInvariant())
        {
            number = number * 26 + (c - 'A' + 1);
        }

        number += offset;
        var result = string.Empty;
        while (number > 0)
        {
            result = (char)('A' + (number - 1) % 26) + result;
            number = (number - 1) / 26;
        }

        return result;
    }

    /// <summary>
    /// Writes each cell's text as its CellValue with the declared data type; inline strings also
    /// get an inline string element that holds the text with whitespace preserved. The style index
    /// comes from the equal entry in the list built by CreateCellStyles, and a style with no match
    /// leaves the cell unstyled.
    /// </summary>
    private void FillSheet(SheetData sheetData, Table table, List<CellStyle> styles)
    {
        foreach (var row in table.Rows)
        {
            foreach (var item in row.Cells)
            {
                var cell = InsertCellInWorksheet(item.Column, (uint)item.Row, sheetData);
                cell.CellValue = new CellValue(item.Text);
                cell.DataType = new EnumValue<CellValues>(item.CellType);
                if (item.CellType == CellValues.InlineString)
                {
                    cell.InlineString = new InlineString(new Text(item.Text) { Space = SpaceProcessingModeValues.Preserve });
                }

                if (item.CellStyle != null)
                {
                    var cellStyle = styles.Find(x => x.Equals(item.CellStyle));
                    if (cellStyle != null)
                    {
                        cell.StyleIndex = (uint)cellStyle.CellStyleIndex;
                    }
                }
            }
        }
    }

    /// <summary>
    /// Returns the cell at a reference and creates the row and the cell if needed. A cell that
    /// already exists at that reference is returned, so a later write replaces its content. New
    /// rows are appended after the rows already present.
    /// </summary>
    private DocumentFormat.OpenXml.Spreadsheet.Cell InsertCellInWorksheet(string column, uint rowIndex, SheetData sheetData)
    {
        var cellReference = column + rowIndex.ToString();
        // If the worksheet does not contain a row with the specified row index, insert one.
        var row = sheetData.Elements<DocumentFormat.OpenXml.Spreadsheet.Row>().FirstOrDefault(r => r.RowIndex != null && r.RowIndex.Value == rowIndex);
        if (row == null)
        {
            row = new DocumentFormat.OpenXml.Spreadsheet.Row { RowIndex = rowIndex };
            sheetData.Append(row);
        }

        if (row.Elements<DocumentFormat.OpenXml.Spreadsheet.Cell>().Count(c => c.CellReference?.Value == cellReference) > 0)
        {
            return row.Elements<DocumentFormat.OpenXml.Spreadsheet.Cell>().First(c => c.CellReference?.Value == cellReference);
        }

        // Cells must be in sequential order according to CellReference. Determine where to insert the new cell.
        DocumentFormat.OpenXml.Spreadsheet.Cell? refCell = null;
        // Only references of equal length are compared, and case is ignored. Example: in a row
        // holding B3 and D3, C3 goes before D3; AA3 differs in length from both, so refCell stays
        // null.
        foreach (var cell in row.Elements<DocumentFormat.OpenXml.Spreadsheet.Cell>())
        {
            if (cell.CellReference?.Value?.Length == cellReference.Length
                && string.Compare(cell.CellReference.Value, cellReference, true) > 0)
            {
                refCell = cell;
                break;
            }
        }

        var newCell = new DocumentFormat.OpenXml.Spreadsheet.Cell { CellReference = cellReference };
        // With a null refCell, InsertBefore appends the new cell as the row's last child.
        row.InsertBefore(newCell, refCell);
        return newCell;
    }

    /// <summary>
    /// Creates an empty worksheet part and registers it under the given name in the workbook's
    /// Sheets list, linked by its relationship id.
    /// </summary>
    private WorksheetPart InsertWorksheet(WorkbookPart workbookPart, string sheetName)
    {
        var newWorksheetPart =
            workbookPart.AddNewPart<WorksheetPart>();
        newWorksheetPart.Worksheet = new DocumentFormat.OpenXml.Spreadsheet.Worksheet(new SheetData());
        newWorksheetPart.Worksheet.Save();

        var sheets = workbookPart.Workbook.GetFirstChild<Sheets>()
                     ?? workbookPart.Workbook.AppendChild(new Sheets());

        var relationshipId = workbookPart.GetIdOfPart(newWorksheetPart);
        // Get a unique ID for the new sheet.
        uint sheetId = 1;
        // The new sheet id is one above the largest existing id, or 1 for the first sheet; a sheet
        // without an id counts as 0.
        if (sheets.Elements<Sheet>().Count() > 0)
        {
            sheetId =
                sheets.Elements<Sheet>().Select(s => s.SheetId?.Value ?? 0).Max() + 1;
        }

        var sheet = new Sheet
        {
            Id = relationshipId,
            SheetId = sheetId,
            Name = sheetName
        };
        sheets.Append(sheet);

        workbookPart.Workbook.Save();

        return newWorksheetPart;
    }
}
