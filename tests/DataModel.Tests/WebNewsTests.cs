/*
 * Reads news through the generated client and release notes through RestApiClient, from a local
 * vendor server seeded with JSON files. Both tests expect the items newest first, although each
 * file lists them oldest first. They also check that optional fields and timestamps are read as
 * written.
 */
namespace DataModel.Tests;

/// <summary>News (News and WebNews screens) and release notes (ReleaseNotes screen) read from the vendor API.</summary>
public class WebNewsTests
{
    [Fact]
    public async Task News_AreReadThroughTheClient()
    {
        await using var server = new WebVendorServer();
        // News keys are camelCase and the release-note keys below are PascalCase. Each file is
        // written in the form its client reads.
        server.WriteData("news.json", """
            [{"id":1,"title":"Stará","text":"<p>a</p>","creationTime":"2026-01-02T10:00:00+01:00","published":true},
             {"id":3,"title":"Nová verze","text":"<b>c</b>","creationTime":"2026-02-01T08:30:00+01:00","published":true}]
            """);

        var news = await server.CreateClient().Api.News.GetAsync();

        Assert.NotNull(news);
        // The file lists id 1 before id 3, yet the client returns them the other way round.
        Assert.Equal([3, 1], news.Select(n => n.Id!.Value));
        Assert.Equal("Nová verze", news[0].Title);
        Assert.Equal("<b>c</b>", news[0].Text);
        // The offset from the JSON is kept in the DateTimeOffset.
        Assert.Equal(new DateTimeOffset(2026, 2, 1, 8, 30, 0, TimeSpan.FromHours(1)), news[0].CreationTime);
    }

    [Fact]
    public async Task ReleaseNotes_AreReadThroughTheRestApi()
    {
        await using var server = new WebVendorServer();
        server.WriteData("release-notes.json", """
            [{"Id":1,"Version":"4.2.0","Type":"Oprava","Text":"Tisk výsledků","CreationDate":"2026-01-05T00:00:00"},
             {"Id":2,"Version":"4.3.0","Hotfix":1,"Type":"Novinka","Text":"Export do IS"}]
            """);

        var notes = await server.CreateRestApiClient().GetReleaseNotesAsync();

        // The file lists 4.2.0 first, so the order is reversed on reading.
        Assert.Equal(["4.3.0", "4.2.0"], notes.Select(n => n.Version));
        Assert.Equal(1, notes[0].Hotfix);
        // The entry without a Hotfix key reads as null rather than 0.
        Assert.Null(notes[1].Hotfix);
        Assert.Equal("Tisk výsledků", notes[1].Text);
        Assert.Equal(new DateTime(2026, 1, 5), notes[1].CreationDate);
    }
}
