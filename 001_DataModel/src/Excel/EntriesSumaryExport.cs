/*
 * Builds an Excel sheet of entry counts per club: men, women and totals for entered competitors,
 * entered starts, accepted competitors and accepted starts. It can add a fee column, and a totals
 * row comes last. The summary is computed once in the constructor. Export then writes two header
 * rows, one row per club and the totals row, and saves the file.
 */
using DataModel.Data;
using DataModel.Services;
using RalteVik.OpenXml;

namespace DataModel.Excel;

public class EntriesSumaryExport
{
    public EntriesSumaryExport(bool printFee, SummaryCalculator calculator)
    {
        PrintFee = printFee;

        // Takes the first summary the calculator returns. Summary has no setter, so a fresh
        // calculation needs a new instance, while PrintFee is still read at export time.
        Summary = calculator.Calculate(null).First();
    }

    public EntriesSummary Summary { get; }

    public bool PrintFee { get; set; }

    public void Export(string filePath)
    {
        var file = new ExcelFile();
        var sheet = file.AddWorksheet("Počty");

        CreateSumaryTable(sheet);
        file.SaveToFile(filePath);

    }

    private void CreateSumaryTable(Worksheet tab)
    {
        var tab1 = tab.AddTable();

        AddHeaderRows(tab1);

        foreach (var entriesSummary in Summary.Summaries)
        {
            AddSummaryRow(tab1, entriesSummary);
        }
        AddSummaryRow(tab1, Summary.TotalSummary);
    }

    private void AddHeaderRows(Table table)
    {
        var style = new CellStyle(horizontalAlignment: DocumentFormat.OpenXml.Spreadsheet.HorizontalAlignmentValues.Center);
        var row = table.AddRow();

        // The first header row has an empty cell above the club column, then four groups spanning
        // three columns each, matching the Muži/Ženy/Celkem triples in the second row.
        row.AddCell(string.Empty);

        var cell = row.AddCell("Přihlášení závodníci");
        cell.Colspan = 3;
        cell.CellStyle = style;

        cell = row.AddCell("Přihlášené starty");
        cell.Colspan = 3;
        cell.CellStyle = style;

        cell = row.AddCell("Přijatí závodníci");
        cell.Colspan = 3;
        cell.CellStyle = style;

        cell = row.AddCell("Přijaté starty");
        cell.Colspan = 3;
        cell.CellStyle = style;

        row = table.AddRow();
        row.AddCell("Klub").CellStyle = style;

        for (int i = 0; i < 4; i++)
        {
            row.AddCell("Muži").CellStyle = style;
            row.AddCell("Ženy").CellStyle = style;
            row.AddCell("Celkem").CellStyle = style;
        }
        // The fee heading exists only in the second header row; data rows add the matching cell
        // under the same flag.
        if (PrintFee)
        {
            row.AddCell("Startovné").CellStyle = style;
        }
        // Leaves a blank row between the headers and the data.
        table.AddRow();
    }

    private void AddSummaryRow(Table table, ClubSummary summary)
    {
        var style = new CellStyle(new Font(true), horizontalAlignment: DocumentFormat.OpenXml.Spreadsheet.HorizontalAlignmentValues.Right);
        var row = table.AddRow();
        // The totals summary may have no club, in which case its name cell stays empty.
        row.AddCell(summary.Club?.ShortName ?? string.Empty).CellStyle = style;
        row.AddCell(summary.MaleCompetitors.ToString());
        row.AddCell(summary.FemaleCompetitors.ToString());
        row.AddCell(summary.TotalCompetitors.ToString());
        row.AddCell(summary.MaleEntries.ToString());
        row.AddCell(summary.FemaleEntries.ToString());
        row.AddCell(summary.TotalEntries.ToString());
        row.AddCell(summary.AcceptedMaleCompetitors.ToString());
        row.AddCell(summary.AcceptedFemaleCompetitors.ToString());
        row.AddCell(summary.AcceptedTotalCompetitors.ToString());
        row.AddCell(summary.AcceptedMaleEntries.ToString());
        row.AddCell(summary.AcceptedFemaleEntries.ToString());
        row.AddCell(summary.AcceptedTotalEntries.ToString());
        if (PrintFee)
        {
            // The fee is written as text with the Kč suffix appended.
            row.AddCell(summary.TotalFee.ToString() + " Kč");
        }
    }
}
