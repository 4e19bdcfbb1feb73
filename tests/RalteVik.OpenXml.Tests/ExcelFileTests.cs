/*
 * Builds a workbook through ExcelFile, saves it to a temp .xlsx and reads it back with the Open
 * XML SDK to check where cells, merges, column widths and styles end up. A second test checks the
 * 26-column limit of a row.
 */
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;

namespace RalteVik.OpenXml.Tests;

public class ExcelFileTests
{
    [Fact]
    public void SaveToFile_WritesCellsMergedRangeAndColumnWidth()
    {
        var path = Path.Combine(Path.GetTempPath(), $"openxml-{Guid.NewGuid():N}.xlsx");
        var bold = new CellStyle(new Font(true, 12, null), HorizontalAlignmentValues.Center, null);
        var file = new ExcelFile();
        var sheet = file.AddWorksheet("Výsledky");
        sheet.AddColumn(1).SetWidth(30);
        // AddTable(2) puts the table's first row on sheet row 2, so the expected references start
        // at A2, not A1.
        var table = sheet.AddTable(2);
        var header = table.AddRow();
        // Colspan 2 makes this cell cover A2:B2, so the next cell lands in C2 and one merge range
        // is written.
        header.AddCell("Závod", bold, CellValues.String).Colspan = 2;
        header.AddCell("Čas");
        var row = table.AddRow();
        row.AddCell("Novák");
        row.AddCell("Klub");
        row.AddCell("65", CellValues.Number);

        try
        {
            file.SaveToFile(path);

            using var document = SpreadsheetDocument.Open(path, false);
            var workbook = document.WorkbookPart!;
            Assert.Equal("Výsledky", workbook.Workbook.Descendants<Sheet>().Single().Name!.Value);
            var worksheet = workbook.WorksheetParts.Single().Worksheet;
            // ToDictionary needs each written cell to have a CellValue and a unique reference. The
            // texts read back are the strings themselves, not shared-string indexes.
            var cells = worksheet.Descendants<DocumentFormat.OpenXml.Spreadsheet.Cell>()
                .ToDictionary(c => c.CellReference!.Value!, c => c.CellValue!.Text);
            Assert.Equal("Závod", cells["A2"]);
            Assert.Equal("Čas", cells["C2"]);
            Assert.Equal("Novák", cells["A3"]);
            Assert.Equal("65", cells["C3"]);
            Assert.Equal("A2:B2", worksheet.Descendants<MergeCell>().Single().Reference!.Value);
            var column = worksheet.Descendants<DocumentFormat.OpenXml.Spreadsheet.Column>().Single();
            Assert.Equal(1u, column.Min!.Value);
            Assert.Equal(30d, column.Width!.Value);
            Assert.NotNull(worksheet.Descendants<DocumentFormat.OpenXml.Spreadsheet.Cell>().Single(c => c.CellReference == "A2").StyleIndex);
        }
        finally
        {
            File.Delete(path);
        }
    }

    [Fact]
    public void AddCell_RefusesACellPastColumnZ()
    {
        var row = new ExcelFile().AddWorksheet("S").AddTable().AddRow();
        // A colspan of 26 fills columns A through Z, so the next cell has no column letter left.
        row.AddCell("a").Colspan = 26;

        Assert.Throws<InvalidOperationException>(() => row.AddCell("b"));
    }
}
