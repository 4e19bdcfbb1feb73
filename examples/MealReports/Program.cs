// Example host of the meal-service report plug-in: resolves IReportGenerator through the plug-in's
// Autofac module and prints the five reports and the test page into the folder given as argument.
using Autofac;
using BusinessEntities.FormDataEntities;
using DataAccessInterfaces;
using MealReports;
using PdfGenerator;

// The program takes exactly one argument, the output folder; any other count prints the usage to
// standard error and ends with exit code 2, while a run that reaches the end returns 0.
if (args.Length != 1)
{
    Console.Error.WriteLine("usage: MealReports <output folder>");
    return 2;
}

// CreateDirectory also succeeds when the folder already exists and creates any missing parent
// folders; FullName makes every printed path absolute, even for a relative argument.
var folder = Directory.CreateDirectory(args[0]).FullName;
// This must run before the first report draws text, because PDFsharp takes its resolver from its
// global settings; Install keeps a resolver that is already set.
LiberationFontResolver.Install();

var builder = new ContainerBuilder();
// The plug-in's module supplies the IReportGenerator registration; the using declaration disposes
// the container when the program ends.
builder.RegisterModule<PdfGeneratorModule>();
using var container = builder.Build();
var reports = container.Resolve<IReportGenerator>();

// Shared sample data: the five weekday names and three menus are reused as headings by the order
// forms and the weekly orders, and the three customer tuples feed the order forms, daily plans and
// billing.
var days = new[] { "Montag", "Dienstag", "Mittwoch", "Donnerstag", "Freitag" };
var menus = new[] { "Menu A", "Menu B", "Vegi" };
var customers = new[]
{
    (Last: "Muster", First: "Anna", Street: "Seestrasse 4", Town: "8000 Zürich"),
    (Last: "Keller", First: "Hans", Street: "Dorfweg 12", Town: "8001 Zürich"),
    (Last: "Weber", First: "Rosa", Street: "Bergstrasse 1", Town: "8002 Zürich"),
};

var path = Path.Combine(folder, "order-forms.pdf");
reports.PrintOrderForms(path, customers.Select(c => new OrderFormData
{
    FromDate = "05.01.2026", ToDate = "09.01.2026", Week = "2",
    CustomerLastName = c.Last, CustomerFirsName = c.First, CustomerPhoneNumber = "044 123 45 67",
    CustomerStreet = c.Street, CustomerResidence = c.Town,
    Comments = "Bitte klingeln.", Footer = "Mahlzeitendienst Talblick, Talstrasse 1, 8000 Zürich",
    Days = days, Dishes = menus,
}));
Console.WriteLine(path);

path = Path.Combine(folder, "daily-plans.pdf");
// Each customer orders the first and third of the three kitchen menus plus one soup, so for three
// customers the totals passed in are 3, 0 and 3 (6 in all) and 3 soups; these counts are given,
// not derived from the orders, so they must be changed along with them.
reports.PrintDailyPlans(path, new[]
{
    new DailyPlanFormData
    {
        Date = "05.01.2026", RouteName = "Route Nord", Week = "2",
        KitchenMenus = menus, LadleMenus = new[] { "Suppe" },
        Customers = customers.Select(c => new CustomerFormData
        {
            NameAndAddress = $"{c.Last} {c.First}\n{c.Street}\n{c.Town}",
            KitchenOrders = new[] { "1", "0", "1" }, LadleOrders = new[] { "1" },
            KitchenNotice = "ohne Salz", DeliveryNotice = "Schlüssel im Briefkasten",
        }).ToList(),
        TotalKitchenMenus = 6, KitchenMenuCounts = new[] { 3, 0, 3 }, LadleMenuCounts = new[] { 3 },
    },
});
Console.WriteLine(path);

path = Path.Combine(folder, "weekly-orders.pdf");
// MenuCounts holds one row per menu with one string per day, each the value i + j; for example
// Vegi (i = 2) on Freitag (j = 4) gives "6".
reports.PrintWeeklyOrders(path, new WeeklyOrdersFormData
{
    Week = "2", FromDate = "05.01.2026", ToDate = "09.01.2026", Menus = menus, Days = days,
    MenuCounts = menus.Select((_, i) => days.Select((_, j) => (i + j).ToString())),
});
Console.WriteLine(path);

path = Path.Combine(folder, "billing.pdf");
// Only the first customer gets a separate billing address, the others an empty one; menu counts
// 10, 11 and 12 at 12.50 give 125.00, 137.50 and 150.00, which sum to the 412.50 passed as Total.
var billed = customers.Select((c, i) => new CustomerBillingInformation
{
    DeliveryAddress = $"{c.Last} {c.First}\n{c.Street}\n{c.Town}",
    BillingAddress = i == 0 ? "Sozialamt\nPostfach\n8000 Zürich" : "",
    MenuCount = 10 + i, Total = (10 + i) * 12.50m,
}).ToList();
reports.PrintBillingInformation(path, new BillingFormData
{
    Month = "Januar", Year = "2026", Today = "31.01.2026", Customers = billed, Total = billed.Sum(c => c.Total),
});
Console.WriteLine(path);

path = Path.Combine(folder, "entries-and-exits.pdf");
reports.PrintEntriesAndExits(path, new EntriesAndExitsFormData
{
    Month = "Januar", Year = "2026", LastMonth = "Dezember", Today = "31.01.2026",
    ExitingCustomers = new[] { new CustomerEntryOrExitInformation { Name = "Keller Hans", BillingAddress = "Dorfweg 12\n8001 Zürich" } },
    EnteringCustomers = new[] { new CustomerEntryOrExitInformation { Name = "Weber Rosa", BillingAddress = "Bergstrasse 1\n8002 Zürich", DeliveryNotice = "2. Stock" } },
});
Console.WriteLine(path);

path = Path.Combine(folder, "test-page.pdf");
// The test page is built directly rather than resolved from the container.
new TestPage().PrintTestPage(path);
Console.WriteLine(path);
return 0;
