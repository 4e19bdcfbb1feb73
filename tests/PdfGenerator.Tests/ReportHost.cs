/*
 * Stands in for the PDF plug-in's host. The static constructor installs the font resolver, and
 * each instance builds an Autofac container from PdfGeneratorModule, resolves IReportGenerator and
 * owns a temp folder; Dispose releases both. Static helpers read a written PDF back as per-page
 * text and build form data whose text is derived from an index, so tests can find each customer by
 * number.
 */
using Autofac;
using BusinessEntities.FormDataEntities;
using DataAccessInterfaces;
using MealReports;
using UglyToad.PdfPig;

namespace PdfGenerator.Tests;

/// <summary>
/// Does the host's part: fonts, the container with the plug-in's module, a temp folder; reads the
/// PDFs back and builds form data.
/// </summary>
public sealed class ReportHost : IDisposable
{
    private readonly IContainer container;

    static ReportHost()
    {
        // A static constructor runs before the first instance is built, so the resolver is in
        // place before any report is generated.
        LiberationFontResolver.Install();
    }

    public ReportHost()
    {
        var builder = new ContainerBuilder();
        builder.RegisterModule<PdfGeneratorModule>();
        container = builder.Build();
        Reports = container.Resolve<IReportGenerator>();
    }

    public string Folder { get; } = Directory.CreateTempSubdirectory("meal-reports-").FullName;

    public IReportGenerator Reports { get; }

    public string PathOf(string name) => Path.Combine(Folder, name);

    /// <summary>
    /// The words of each page joined by single spaces; every page must be A4.
    /// </summary>
    public static string[] PageTexts(string path)
    {
        using var pdf = PdfDocument.Open(path);
        var pages = pdf.GetPages().ToArray();
        // 595 by 842 points is A4. The int casts truncate fractional page sizes before comparing.
        Assert.All(pages, p => Assert.Equal((595, 842), ((int)p.Width, (int)p.Height)));
        // Words are joined with single spaces whatever their position, so tests can match phrases
        // that span cells or lines, such as a multi-line address.
        return pages.Select(p => string.Join(" ", p.GetWords().Select(w => w.Text))).ToArray();
    }

    public static CustomerFormData PlanCustomer(int i, params string[] kitchenOrders) => new()
    {
        NameAndAddress = $"Kunde{i} Anna\nSeestrasse {i}\n8000 Zürich",
        KitchenOrders = kitchenOrders,
        LadleOrders = new[] { "1" },
        KitchenNotice = "ohne Salz",
    };

    /// <summary>
    /// Every customer orders kitchen menus "1" and "2", and the totals follow from the count. For
    /// 40 customers, KitchenMenuCounts is {40, 80} and TotalKitchenMenus is 3 * 40 = 120.
    /// </summary>
    public static DailyPlanFormData Plan(string route, int customers) => new()
    {
        Date = "05.01.2026",
        RouteName = route,
        Week = "2",
        KitchenMenus = new[] { "Menu A", "Menu B" },
        LadleMenus = new[] { "Suppe" },
        Customers = Enumerable.Range(1, customers).Select(i => PlanCustomer(i, "1", "2")).ToList(),
        TotalKitchenMenus = 3 * customers,
        KitchenMenuCounts = new[] { customers, 2 * customers },
        LadleMenuCounts = new[] { customers },
    };

    public static CustomerBillingInformation Billed(int i, decimal total) => new()
    {
        DeliveryAddress = $"Kunde{i} Anna\nSeestrasse {i}\n8000 Zürich",
        BillingAddress = "",
        MenuCount = i,
        Total = total,
    };

    public static CustomerEntryOrExitInformation Moved(int i) => new()
    {
        Name = $"Kunde{i}",
        BillingAddress = $"Seestrasse {i}\n8000 Zürich",
        DeliveryNotice = "Schlüssel im Briefkasten",
    };

    public void Dispose()
    {
        container.Dispose();
        Directory.Delete(Folder, true);
    }
}
