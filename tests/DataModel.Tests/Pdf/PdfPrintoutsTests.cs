using DataModel.Pdf;

namespace DataModel.Tests.Pdf;

public class PdfPrintoutsTests
{
    [Fact]
    public async Task EventEntries_PrintsEntriesOfEachEvent()
    {
        var context = await PdfHost.OpenAsync();

        var pages = PdfHost.Print(new PdfEventEntries([context.Events[0]], PdfHost.Layout(), false, true, true, true, true, true));

        Assert.Single(pages);
        Assert.Contains("Novák Jan", pages[0]);
    }
}
