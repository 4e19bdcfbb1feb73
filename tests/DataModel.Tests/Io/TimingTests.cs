/*
 * Feeds the two timing readers files written to a temp folder and checks the times they store on
 * the entries of event 1 from the shared test competition. The Omega reader takes one file per
 * heat, named after the heat; the Quantum parser reads a single LstRslt.txt. Both are checked
 * against entries looked up by id after their earlier times have been cleared.
 */
using DataModel.Stream;

namespace DataModel.Tests.Io;

public class TimingTests
{
    [Fact]
    public void Omega_heat_files_give_final_and_split_times()
    {
        var context = Io.Open();
        var folder = Io.TempFolder();
        var evt = context.Events.Find(1)!;
        foreach (var entry in evt.GetEntries().Where(e => !e.IsDisqualified))
        {
            // Clearing the times of entries still in the race means each nonzero time checked
            // below came from the files.
            entry.FinalTime = default;
        }
        var heat2 = context.Heats.Find(12)!;
        Assert.Equal("00102.txt", Io.Settings.GetOmegaFileName(heat2));
        // Lane 3 mixes the 30,50 and 1:01,10 forms, and lane 4 uses dots with leading zeros. Both
        // must parse, so 1:40,00 becomes 100 s and 01:05.20 becomes 65.2 s.
        File.WriteAllLines(Path.Combine(folder, "00101.txt"), ["3. 30,50 1:01,10 1:40,00", "4. 00:31.00 01:05.20"]);
        File.WriteAllLines(Path.Combine(folder, "00102.txt"), ["3. 00:33,00 01:09,90", "4. 00:35,00 01:15,00", "6. xx", "5. 00:40,00 01:20,00"]);

        // The exception comes from the 6. xx line, and times read before it stay stored, as the
        // checks below show.
        Assert.Throws<FormatException>(() => new OmegaStream(folder, Io.Settings).LoadResults(evt));

        var novak = context.IndividualEntries.Find(101)!;
        Assert.Equal(100m, novak.FinalTime.Time);
        // Every time between the lane and the final time is a split, one split length apart.
        Assert.Equal([(50, 30.5m), (100, 61.1m)], novak.SplitTimes.Select(s => (s.Distance, s.Time.Time)));
        Assert.Equal(65.2m, context.IndividualEntries.Find(102)!.FinalTime.Time);
        Assert.Equal(69.9m, context.IndividualEntries.Find(103)!.FinalTime.Time);
        // A disqualified entry keeps its state; an unreadable line stops the reading of its file with an error.
        Assert.Equal(0m, context.IndividualEntries.Find(104)!.FinalTime.Time);
        Assert.Equal(0m, context.IndividualEntries.Find(105)!.FinalTime.Time);
    }

    [Fact]
    public void Quantum_results_give_times_splits_reactions_and_disqualifications()
    {
        var context = Io.Open();
        var evt = context.Events.Find(1)!;
        evt.EventStatus = EventStatus.Seeded;
        foreach (var entry in evt.GetEntries())
        {
            entry.FinalTime = default;
            entry.SplitTimes.Clear();
            entry.DisqualificationRule = string.Empty;
        }
        context.IndividualEntries.Find(104)!.FinalTime = new(70m);
        var folder = Io.TempFolder();
        // By the checks below: 62456 ends as 62.46 s. A record with 0 in the fourth field carries
        // the reaction time in its fifteenth field. The record with 128 leaves lane 4 (entry 102)
        // disqualified with no time. A 1 in the third field puts lane 3's 71 s on entry 103. The
        // four-field record is passed over without an error.
        File.WriteAllLines(Path.Combine(folder, "LstRslt.txt"),
        [
            "1;0;0;100;3;0;1;62456",
            "1;0;0;50;3;0;1;30120",
            "1;0;0;0;3;0;0;0;;;;;;;\"0.65\"",
            "1;0;0;50;3;0;1;30130",
            "1;0;0;100;4;128;0;0",
            "1;0;1;100;3;0;1;71000",
            "2;0;0;100;3;0;1;90000",
            "1;0;0;100"
        ]);

        new QuantumParser(context).LoadResults(folder);

        var novak = context.IndividualEntries.Find(101)!;
        Assert.Equal((62.46m, "0.65"), (novak.FinalTime.Time, novak.ReactionTime));
        // A later record of the same split replaces the earlier one.
        Assert.Equal((50, 30.13m), (novak.SplitTimes.Single().Distance, novak.SplitTimes.Single().Time.Time));
        var dvorak = context.IndividualEntries.Find(102)!;
        Assert.True(dvorak.IsDisqualified);
        Assert.Equal(0m, dvorak.FinalTime.Time);
        Assert.Equal(71m, context.IndividualEntries.Find(103)!.FinalTime.Time);
        // A folder without LstRslt.txt throws instead of loading nothing.
        Assert.Throws<FileNotFoundException>(() => new QuantumParser(context).LoadResults(Io.TempFolder()));
    }
}
