/*
 * Computes club and individual points from the shared test competition, and masters points from a
 * hand-built base-time table registered in the repository. The tests pin the scoring rules: tied
 * places are shared and the next place is skipped, entries out of competition or disqualified
 * score nothing, limits cut the number of rows, and a case with no matching base time scores zero.
 */
using SwimMeetManager.Core;

namespace DataModel.Tests;

public class PointsTests
{
    [Fact]
    public void Club_points_by_position_leave_out_competitors_out_of_competition()
    {
        var context = CompetitionFile.Open();
        var manager = new ClubPointsManager(context, new ResultsManager(context));

        var results = manager.GetResults(new PointsClubSettings { PointsType = PointsType.Position });

        // KPS: 10 + 10 (places 1 in both categories) + 20 (relay); SKB: 10 + 16, its disqualification scores nothing.
        Assert.Equal(["KPS", "SKB"], results.Select(r => r.Club.ShortName));
        Assert.Equal([40, 26], results.Select(r => r.PositionPoints));
        Assert.Equal([1, 2], results.Select(r => r.Position));
        Assert.DoesNotContain(results[0].Entries, e => e.OutOfCompetition);
        // ClubsLimit = 1 cuts the two-club table to one row.
        Assert.Single(manager.GetResults(new PointsClubSettings { PointsType = PointsType.Position, ClubsLimit = 1 }));
    }

    [Fact]
    public void Club_points_by_fina_points_and_gender()
    {
        var context = CompetitionFile.Open();
        var manager = new ClubPointsManager(context, new ResultsManager(context));

        var all = manager.GetResults(new PointsClubSettings { PointsType = PointsType.Fina });
        var women = manager.GetResults(new PointsClubSettings { PointsType = PointsType.Fina, Gender = Gender.Female });

        // 1000 * (50 / 62)^3 = 524 for the men, 1000 * (55 / 70)^3 = 485 for Eva.
        Assert.Equal([524 + 485, 524], all.Select(r => r.FinaPoints));
        // SKB's only woman, Jana, is disqualified, so the women's table holds KPS alone.
        Assert.Equal("KPS", Assert.Single(women).Club.ShortName);
    }

    [Fact]
    public void Individual_points_rank_with_shared_places_and_limit()
    {
        var context = CompetitionFile.Open();
        var manager = new IndividualPointsManager(context);

        var results = manager.GetResults(new PointsIndividualSettings());

        // Disqualified Jana and out-of-competition Adam have no points and are left out.
        Assert.Equal([524, 524, 485], results.Select(r => r.FinaPoints));
        // The two tied 524s share first place, and the next place is 3, not 2.
        Assert.Equal([1, 1, 3], results.Select(r => r.Position));
        Assert.Equal("Svobodová Eva", results[2].Competitor.FullName);
        Assert.Equal(2, manager.GetResults(new PointsIndividualSettings { CompetitorsLimit = 2 }).Count);
        // Gender Male keeps the two men.
        Assert.Equal(2, manager.GetResults(new PointsIndividualSettings { Gender = Gender.Male }).Count);
        // One row per start also leaves out the starts out of competition.
        Assert.DoesNotContain(manager.GetResults(new PointsIndividualSettings { IndividualPointsType = IndividualPoints.AllFinishedEntries }),
            r => r.Entries.Any(e => e.OutOfCompetition));
        // Ranked by time totals, equal times share the place though Eva's points differ from the men's.
        results[2].Entries[0].FinalTime = new TimePeriod(62m);
        var byTime = manager.GetResults(new PointsIndividualSettings { IndividualPointsType = IndividualPoints.TimesSummary });
        Assert.Equal([1, 1, 1], byTime.Select(r => r.Position));
    }

    [Fact]
    public void Masters_points_interpolate_the_base_time_by_age()
    {
        var settings = CompetitionFile.NewSettings();
        var times = new MastersEventBaseTimes { DistanceLength = 100, Stroke = "VZ", Gender = Gender.Male, PoolLength = 25 };
        times.BaseTimes.Add(new MastersBaseTime { AgeFrom = 25, AgeTo = 29, BaseTime = new TimePeriod(60m) });
        times.BaseTimes.Add(new MastersBaseTime { AgeFrom = 30, AgeTo = 34, BaseTime = new TimePeriod(65m) });
        settings.MastersPoints.Add(new MastersPointsTable { Version = 1, EventTimes = [times] });
        Repository.Register(settings);
        // The local function varies only age, time, table version and distance sections. Stroke,
        // gender and a pool length of 25 stay fixed.
        double Points(int age, decimal time, int version = 1, int sections = 1) =>
            new MastersPointsCalculator(settings.Strokes[0], new Distance("100 m", 100, 50, true, DistanceType.Masters, sections), Gender.Male, age, new TimePeriod(time), version, 25).Points;

        // Age 27: 60 + 2 * (65 - 60) / 5 = 62 seconds is the base time.
        Assert.Equal(100.0, Points(27, 62m), 6);
        // The last age group has no next one: its own base time.
        Assert.Equal(81.25, Points(32, 80m), 6);
        // Points are 100 times the base time over the swum time: 100 * 65 / 80 = 81.25 above. Age
        // 40 falls in no group and scores 0.
        Assert.Equal(0, Points(40, 80m));
        // Version 2 has no table in the settings, so nothing matches.
        Assert.Equal(0, Points(27, 62m, version: 2));
        // The same distance split into four sections finds no base times and scores 0.
        Assert.Equal(0, Points(27, 62m, sections: 4));
        // A zero time scores 0, so a missing time never yields points.
        Assert.Equal(0, Points(27, 0m));
    }
}
