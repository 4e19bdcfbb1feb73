/*
 * Checks the layout rules behind the reports: page breaks with repeated headers, "Seite n/m"
 * numbering counted over the whole file, two-decimal amounts, continuation pages, and empty input
 * that throws without leaving a file. Each test uses its own ReportHost.
 */
using System.Globalization;
using BusinessEntities.FormDataEntities;

namespace PdfGenerator.Tests;

/// <summary>
/// The rules the reports rest on: page breaks and numbering, amount formatting, empty input.
/// </summary>
public sealed class ReportRuleTests : IDisposable
{
    private readonly ReportHost host = new();

    public void Dispose() => host.Dispose();

    [Fact]
    public void DailyPlans_BreakPagesRepeatHeaderAndNumberAcrossTheFile()
    {
        var path = host.PathOf("daily.pdf");
        // 40 customers overflow one page, so the first plan must break. The one-customer second
        // plan shows whether numbering continues across plans in the same file.
        host.Reports.PrintDailyPlans(path, new[] { ReportHost.Plan("Route Nord", 40), ReportHost.Plan("Route Süd", 1) });

        var pages = ReportHost.PageTexts(path);
        Assert.True(pages.Length > 2, $"{pages.Length} pages");
        for (var i = 0; i < pages.Length; i++)
        {
            Assert.Contains($"Seite {i + 1}/{pages.Length}", pages[i]);
            Assert.Contains("Kunde Schöpfhinweise Küchenhinweise Verteilhinweise", pages[i]);
        }
        // No row is lost or doubled at a break, and the second plan starts on a page of its own.
        var all = string.Join(" ", pages[..^1]);
        // Splitting on a name and skipping the first piece leaves one piece per occurrence, so
        // Assert.Single means exactly one. "Kunde1 Anna" cannot match inside "Kunde10 Anna",
        // because the digit is followed by " Anna".
        Assert.All(Enumerable.Range(1, 40), i => Assert.Single(all.Split($"Kunde{i} Anna").Skip(1)));
        Assert.DoesNotContain("Route Süd", all);
        Assert.Contains("Route Süd", pages[^1]);
        // The first plan's total, 3 * 40 = 120, is printed after its last row, on the page just
        // before the second plan's page.
        Assert.Contains("Total Boxen: 120", pages[^2]);
    }

    [Fact]
    public void BillingInformation_WritesAmountsWithTwoDecimals()
    {
        // Invariant culture makes amounts use "." as the decimal separator, which the expected
        // strings rely on.
        CultureInfo.CurrentCulture = CultureInfo.InvariantCulture;
        var path = host.PathOf("billing.pdf");
        host.Reports.PrintBillingInformation(path, new BillingFormData
        {
            Month = "Januar", Year = "2026", Today = "31.01.2026",
            Customers = new[] { ReportHost.Billed(1, 12.5m), ReportHost.Billed(2, 1000m), ReportHost.Billed(3, 0.125m) },
            Total = 1012.625m,
        });

        var page = Assert.Single(ReportHost.PageTexts(path));
        Assert.Contains(" 12.50 ", page);
        Assert.Contains(" 1000.00 ", page);
        // 0.125 becomes 0.13 and 1012.625 becomes 1012.63, so midpoints round away from zero.
        // Rounding to even would give 0.12 and 1012.62.
        Assert.Contains(" 0.13 ", page);
        Assert.Contains("Total 1012.63 ", page);
    }

    [Fact]
    public void BillingInformation_BreaksPagesWithNumberAndDateOnEveryPage()
    {
        var path = host.PathOf("billing.pdf");
        host.Reports.PrintBillingInformation(path, new BillingFormData
        {
            Month = "Januar", Year = "2026", Today = "31.01.2026",
            Customers = Enumerable.Range(1, 30).Select(i => ReportHost.Billed(i, 10m)).ToList(),
            Total = 300m,
        });

        var pages = ReportHost.PageTexts(path);
        // 30 rows do not fit on one page, and both pages carry the page number followed by the
        // Today date.
        Assert.Equal(2, pages.Length);
        Assert.Contains("Seite 1/2 31.01.2026", pages[0]);
        Assert.Contains("Seite 2/2 31.01.2026", pages[1]);
        Assert.Contains("Kunde30 Anna", pages[1]);
        Assert.Contains("Total 300", pages[1]);
    }

    [Fact]
    public void EntriesAndExits_ContinuationPageRepeatsColumnHeadings()
    {
        var path = host.PathOf("entries.pdf");
        host.Reports.PrintEntriesAndExits(path, new EntriesAndExitsFormData
        {
            Month = "Januar", Year = "2026", LastMonth = "Dezember", Today = "31.01.2026",
            ExitingCustomers = Enumerable.Range(1, 30).Select(ReportHost.Moved).ToList(),
            EnteringCustomers = new List<CustomerEntryOrExitInformation>(),
        });

        var pages = ReportHost.PageTexts(path);
        Assert.Equal(2, pages.Length);
        // The continuation page starts with the column headings, before any of the remaining rows.
        Assert.StartsWith("Name Rechnungsadresse Verteilhinweis", pages[1]);
        Assert.Contains("Anzahl inaktive Kunden 30", pages[1]);
        Assert.Contains("Anzahl neue Kunden 0", pages[1]);
        Assert.Contains("Seite 2/2 31.01.2026", pages[1]);
    }

    [Fact]
    public void OrderFormsAndDailyPlans_NeedOneFormAtLeastAndSaveNothingWithout()
    {
        Assert.ThrowsAny<Exception>(() => host.Reports.PrintOrderForms(host.PathOf("orders.pdf"), new List<OrderFormData>()));
        Assert.ThrowsAny<Exception>(() => host.Reports.PrintDailyPlans(host.PathOf("daily.pdf"), Array.Empty<DailyPlanFormData>()));
        // Both calls throw before anything is saved, so the folder stays empty.
        Assert.Empty(Directory.GetFiles(host.Folder));
    }
}
