namespace DataModel.Tests;

public class FinaPointsCalculatorTests
{
    [Fact]
    public void Points_and_time_over_the_base_time_of_the_event()
    {
        var settings = CompetitionFile.NewSettings();
        var distance = settings.Distances[0];
        var stroke = settings.Strokes[0];

        var basePoints = FinaPointsCalculator.FindBaseTime(settings, distance, stroke, Gender.Male, 25)!;

        // 1000 * (50 / 62)^3 = 524.48; the time of 524 points is a little slower than 62 s.
        Assert.Equal(524, FinaPointsCalculator.GetPoints(basePoints, new TimePeriod(62m)));
        Assert.Equal(1000, FinaPointsCalculator.GetPoints(basePoints, new TimePeriod(50m)));
        Assert.Equal(62.02m, FinaPointsCalculator.GetTime(basePoints, 524).Time);
        Assert.Equal(0, FinaPointsCalculator.GetPoints(basePoints, default));
        Assert.Equal(0m, FinaPointsCalculator.GetTime(basePoints, 0).Time);
        // The settings hold base times of the 25 m pool for men (50 s) and women only.
        Assert.Null(FinaPointsCalculator.FindBaseTime(settings, distance, stroke, Gender.Male, 50));
        Assert.Null(FinaPointsCalculator.FindBaseTime(settings, distance, stroke, Gender.Mix, 25));
    }
}
