/*
 * Runs each print job of IReportGenerator once, as resolved through ReportHost, plus TestPage
 * directly. Each test writes a PDF into the host's temp folder, reads it back as page texts and
 * looks for the values it passed in. xUnit builds a new instance per test, so every test gets its
 * own container and folder, and Dispose removes them.
 */
using BusinessEntities.FormDataEntities;

namespace PdfGenerator.Tests;

/// <summary>
/// One test per job, through IReportGenerator as the host resolves it.
/// </summary>
public sealed class ReportJobTests : IDisposable
{
    private readonly ReportHost host = new();

    public void Dispose() => host.Dispose();

    [Fact]
    public void PrintOrderForms_PrintsOnePagePerForm()
    {
        var path = host.PathOf("orders.pdf");
        // Two forms give two pages in input order, so the first name must be on page 0 and the
        // second on page 1.
        host.Reports.PrintOrderForms(path, new[] { "Muster", "Keller" }.Select(name => new OrderFormData
        {
            FromDate = "05.01.2026", ToDate = "09.01.2026", Week = "2",
            CustomerLastName = name, CustomerFirsName = "Anna", CustomerStreet = "Seestrasse 4",
            Comments = "Bitte klingeln.", Days = new[] { "Montag", "Freitag" }, Dishes = new[] { "Vegi" },
        }));

        var pages = ReportHost.PageTexts(path);
        Assert.Equal(2, pages.Length);
        Assert.Contains("Muster", pages[0]);
        Assert.Contains("Keller", pages[1]);
        // The form's FromDate and ToDate appear on every page, joined by " - ".
        Assert.All(pages, p => Assert.Contains("05.01.2026 - 09.01.2026", p));
        Assert.All(pages, p => Assert.Contains("Freitag", p));
        Assert.All(pages, p => Assert.Contains("Bitte klingeln.", p));
    }

    [Fact]
    public void PrintDailyPlans_PrintsCustomersTotalsAndPageNumber()
    {
        var path = host.PathOf("daily.pdf");
        var plan = ReportHost.Plan("Route Nord", 2);
        // Only Customers is replaced; the totals stay as Plan set them for 2 customers.
        // TotalKitchenMenus is therefore 3 * 2 = 6, which is what "Total Boxen: 6" checks, not a
        // sum of the new orders.
        plan.Customers = new[] { ReportHost.PlanCustomer(1, "7", "0"), ReportHost.PlanCustomer(2, "0", "8") };
        host.Reports.PrintDailyPlans(path, new[] { plan });

        var page = Assert.Single(ReportHost.PageTexts(path));
        Assert.Contains("Route Nord", page);
        Assert.Contains("Kunde1 Anna", page);
        Assert.Contains("Kunde2 Anna", page);
        Assert.Contains("Total Boxen: 6", page);
        Assert.Contains("Seite 1/1", page);
        // Orders of "0" stay blank: only the ordered 7 and 8 are printed.
        Assert.Contains(" 7 ", page);
        // The spaces around each digit make these whole-word checks, since digits also occur in
        // dates, street numbers and totals.
        Assert.DoesNotContain(" 0 ", page);
    }

    [Fact]
    public void PrintWeeklyOrders_PrintsCountsPerDayAndMenu()
    {
        var path = host.PathOf("weekly.pdf");
        host.Reports.PrintWeeklyOrders(path, new WeeklyOrdersFormData
        {
            Week = "2", FromDate = "05.01.2026", ToDate = "09.01.2026",
            Menus = new[] { "Menu A", "Vegi" }, Days = new[] { "Montag", "Dienstag" },
            MenuCounts = new[] { new[] { "11", "21" }, new[] { "12", "22" } },
        });

        var page = Assert.Single(ReportHost.PageTexts(path));
        Assert.Contains("Woche 2: 05.01.2026 - 09.01.2026", page);
        // The table reads row by row: the menu names, then each day followed by one count per
        // menu. Montag shows 11 and 12, which are MenuCounts[0][0] and MenuCounts[1][0], so the
        // outer index is the menu and the inner one is the day.
        Assert.Contains("Menu A Vegi Montag 11 12 Dienstag 21 22", page);
    }

    [Fact]
    public void PrintBillingInformation_PrintsCustomersAndGrandTotal()
    {
        var path = host.PathOf("billing.pdf");
        var customers = new[] { ReportHost.Billed(1, 125m), ReportHost.Billed(2, 137.5m) };
        customers[0].BillingAddress = "Sozialamt Zürich";
        host.Reports.PrintBillingInformation(path, new BillingFormData
        {
            Month = "Januar", Year = "2026", Today = "31.01.2026", Customers = customers, Total = 262.5m,
        });

        var page = Assert.Single(ReportHost.PageTexts(path));
        Assert.Contains("Rechnungsdaten für den Januar 2026", page);
        Assert.Contains("Kunde1 Anna", page);
        Assert.Contains("Sozialamt Zürich", page);
        // "Total 262" checks only the integer part, so the expectation holds whatever decimal
        // separator the culture uses.
        Assert.Contains("Total 262", page);
        Assert.Contains("Seite 1/1", page);
        Assert.Contains("31.01.2026", page);
    }

    [Fact]
    public void PrintEntriesAndExits_PrintsBothGroupsWithCounts()
    {
        var path = host.PathOf("entries.pdf");
        host.Reports.PrintEntriesAndExits(path, new EntriesAndExitsFormData
        {
            Month = "Januar", Year = "2026", LastMonth = "Dezember", Today = "31.01.2026",
            ExitingCustomers = new[] { ReportHost.Moved(1) },
            EnteringCustomers = new[] { ReportHost.Moved(2), ReportHost.Moved(3) },
        });

        var page = Assert.Single(ReportHost.PageTexts(path));
        // The regex fixes the order: group heading, then its customers, then its count. ".*" spans
        // the words in between.
        Assert.Matches(@"Letzte Bestellung im Dezember\).* Kunde1 .*Anzahl inaktive Kunden 1 ", page);
        Assert.Matches(@"Erste Bestellung im Januar\).* Kunde2 .* Kunde3 .*Anzahl neue Kunden 2 ", page);
        Assert.Contains("Schlüssel im Briefkasten", page);
        Assert.Contains("Seite 1/1", page);
    }

    [Fact]
    public void PrintTestPage_PrintsAnchorsAndTable()
    {
        var path = host.PathOf("test-page.pdf");
        // TestPage is created directly rather than resolved from the container.
        new TestPage().PrintTestPage(path);

        var page = Assert.Single(ReportHost.PageTexts(path));
        Assert.Contains("TopLeft", page);
        Assert.Contains("BottomRight", page);
        Assert.Contains("Alters-Diabetes", page);
    }
}
