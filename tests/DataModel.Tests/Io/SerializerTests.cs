/*
 * Round-trips three plain-text serializers through temp files: the club register, the
 * disqualification codes and the referee list. Each test saves objects or writes raw rows, adds
 * rows the reader must drop, then loads the file and compares what survives. The disqualification
 * serializer reports a failed save through the dialog service it is given, but loading a missing
 * file throws.
 */
using DataModel.Serialization;

namespace DataModel.Tests.Io;

public class SerializerTests
{
    [Fact]
    public void Club_register_is_saved_and_loaded()
    {
        var path = Path.Combine(Io.TempFolder(), "clubs.csv");
        // The address carries a CRLF line break, and it reads back with the break turned into a
        // comma and a space.
        var club = new ClubCounter { ShortName = "KPS", WebId = 7, Name = "Klub plaveckých sportů", Person = "Jan Novák", Address = "Plzeň\r\nKlatovská 1", Phone = "123", Email = "kps@example.cz", Web = "kps.cz", Country = "CZE", Region = "P" };
        var serializer = new ClubCountersSerializer();

        // Club X has an empty name, so it is written but must not come back.
        serializer.Serialize([club, new ClubCounter { ShortName = "X", Name = "" }], path);
        // SKB uses the short six-column row, and BAD has a non-numeric web id in its second
        // column.
        File.AppendAllLines(path, ["SKB;8;Slavia Brno;Petr;555;skb@example.cz", "BAD;id;Name;;;"]);
        var loaded = serializer.Deserialize(path);

        // A row without a name or with a non-numeric web id is dropped; the short form keeps the person.
        Assert.Equal(["KPS", "SKB"], loaded.Select(c => c.ShortName));
        Assert.Equal(("Plzeň, Klatovská 1", "Jan Novák", "P"), (loaded[0].Address, loaded[0].Person, loaded[0].Region));
        Assert.Equal((8, "555", "skb@example.cz", "Petr"), (loaded[1].WebId, loaded[1].Phone, loaded[1].Email, loaded[1].Person));
    }

    [Fact]
    public void Disqualification_codes_are_saved_and_loaded()
    {
        var dialogs = new RecordingDialogs();
        var serializer = new DisqualificationsSerializer(dialogs);
        var path = Path.Combine(Io.TempFolder(), "dsq.csv");

        serializer.Serialize(path, [new Disqualification("SW 5.1", "Nedohmátnutí"), new Disqualification("", "Start")]);
        // Neither appended row yields a code: one has no semicolon, and the other splits into
        // blanks only.
        File.AppendAllLines(path, ["bez oddělovače", " ; "]);
        // Saving into a folder that does not exist does not throw; it produces the single error
        // message checked below.
        serializer.Serialize(Path.Combine(Io.TempFolder(), "missing", "dsq.csv"), []);

        Assert.Equal([("SW 5.1", "Nedohmátnutí"), ("", "Start")], serializer.Deserialize(path).Select(d => (d.Rule, d.Reason)));
        Assert.StartsWith("error: Nepodařilo se uložit seznam diskvalifikací", Assert.Single(dialogs.Messages));
        Assert.Throws<FileNotFoundException>(() => serializer.Deserialize(path + ".missing"));
    }

    [Fact]
    public void Referees_are_loaded_in_two_to_four_columns_and_saved_with_a_header()
    {
        var serializer = new RefereeSerializer(new DataContext());
        // Rows of four, three, two and one column follow a header. The quoted name loses its
        // quotes, the three-column row fills the function and leaves the qualification empty, and
        // the one-column row is dropped.
        var path = Io.WriteFile("referees.csv", "Jméno;Klub;Třída;Funkce", "Jan Novák;KPS;I.;Vrchní rozhodčí", "\"Eva Malá\";SKB;Startér", "Petr Dvořák;SKB", "jen jméno");

        var referees = serializer.LoadFromFile(path);
        // Saving back to the same path rewrites the header with its own first-column title.
        serializer.SaveToFile(path, referees);

        Assert.Equal([("Jan Novák", "KPS", "Vrchní rozhodčí", "I."), ("Eva Malá", "SKB", "Startér", ""), ("Petr Dvořák", "SKB", "", "")],
            referees.Select(r => (r.Name, r.Club, r.Function, r.Qualification)));
        Assert.Equal("Jméno a příjmení;Klub;Třída;Funkce", Io.ReadLines(path)[0]);
        // What is saved reads back the same.
        Assert.Equal(referees.Select(r => (r.Name, r.Club, r.Function, r.Qualification)),
            serializer.LoadFromFile(path).Select(r => (r.Name, r.Club, r.Function, r.Qualification)));
        // Only a first line may be the header: a four-column row after a shorter first row is a referee.
        path = Io.WriteFile("referees-no-header.csv", "Petr Dvořák;SKB", "Jan Novák;KPS;I.;Vrchní rozhodčí");
        Assert.Equal(["Petr Dvořák", "Jan Novák"], serializer.LoadFromFile(path).Select(r => r.Name));
    }
}
