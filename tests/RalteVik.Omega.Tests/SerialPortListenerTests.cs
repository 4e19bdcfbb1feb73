/*
 * Feeds timing-device input through a TimingDeviceLine for InputType.OSM6 and InputType.SwimTime,
 * then checks the information that Next returns in order. Each item is a Message1 with event,
 * heat, kind of time and rank, plus an OVM6Message2 with time, lane and lap. Failures are read
 * through NextError and Errors, and the tests check that a bad frame or record does not block the
 * input after it.
 */
namespace RalteVik.Omega.Tests;

public class SerialPortListenerTests
{
    // OSM6 frames (layout in OmegaMessageParser): event 3, heat 2, lanes 1-8 used (1FE).
    private const string Start1 = "^A1OSA01000030200" + "1FE^D";
    private const string Start2 = "^A20000" + "          0.00^D";
    private const string Split1 = "^A1OIA01000030200" + "1FE^D";
    private const string Split2 = "^A20401" + "         27.45^D";
    private const string Finish1Lane4 = "^A1OFA01000030201" + "1FE^D";
    private const string Finish2Lane4 = "^A20402" + "         58.31^D";
    private const string Finish1Lane5 = "^A1OFA01000030202" + "1FE^D";
    private const string Finish2Lane5 = "^A20502" + "       1:00.07^D";

    [Fact]
    public void Osm6_HeatStartSplitAndFinishesArriveAsInformation()
    {
        using var line = new TimingDeviceLine(InputType.OSM6);

        foreach (var frame in new[] { Start1, Start2, Split1, Split2, Finish1Lane4, Finish2Lane4, Finish1Lane5, Finish2Lane5 })
        {
            line.Send(frame);
        }

        // The eight frames yield four items: start, split and two finishes, each combining a
        // Message1 with the Message2 after it.
        var start = line.Next();
        var m1 = start.Message1;
        Assert.Equal(
            (MessageType.Online, KindOfTime.Start, TimeType.AutomaticTime, 100, 3, 2, 0),
            (m1.MessageType, m1.KindOfTime, m1.TimeType, m1.Distance, m1.EventNumber, m1.HeatNumber, m1.Rank));
        Assert.Equal([1, 2, 3, 4, 5, 6, 7, 8], start.Message1.UsedLanes.Where(l => l.Used).Select(l => l.Lane));
        Assert.Equal(new OVM6Message2(TimeSpan.Zero, 0, 0), start.Message2);

        var split = line.Next();
        Assert.Equal(KindOfTime.SplitTime, split.Message1.KindOfTime);
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 0, 27, 450), 4, 1), split.Message2);

        var finish = line.Next();
        Assert.Equal((KindOfTime.Finish, 1), (finish.Message1.KindOfTime, finish.Message1.Rank));
        // "58.31" becomes 58 s 310 ms, and "1:00.07" becomes 1 min 70 ms, so hundredths are scaled
        // to milliseconds.
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 0, 58, 310), 4, 2), finish.Message2);

        finish = line.Next();
        Assert.Equal((KindOfTime.Finish, 2), (finish.Message1.KindOfTime, finish.Message1.Rank));
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 1, 0, 70), 5, 2), finish.Message2);
        Assert.Empty(line.Errors);
    }

    [Fact]
    public void Osm6_FrameOfWrongLengthIsDroppedAndFrameSplitOverTwoReadsParses()
    {
        using var line = new TimingDeviceLine(InputType.OSM6);

        // One byte short: dropped through its end byte.
        line.Send("^A1OFA0100003020" + "1FE^D");
        // The next pair's Message2 is cut after ten characters. The pause between sends makes the
        // pieces arrive as separate reads, so the partial frame must be kept until the rest comes.
        line.Send(Finish1Lane4 + Finish2Lane4.Substring(0, 10));
        Thread.Sleep(300);
        line.Send(Finish2Lane4.Substring(10));

        var finish = line.Next();
        Assert.Equal((3, 2, 1), (finish.Message1.EventNumber, finish.Message1.HeatNumber, finish.Message1.Rank));
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 0, 58, 310), 4, 2), finish.Message2);
        // The short frame is dropped without anything being recorded in Errors.
        Assert.Empty(line.Errors);
    }

    [Fact]
    public void Osm6_Message2WithoutMessage1IsReportedAndNextPairStillArrives()
    {
        using var line = new TimingDeviceLine(InputType.OSM6);

        line.Send(Split2);
        // NextError hands back the failure as an exception object rather than throwing it.
        Assert.Equal("Message1 is not loaded.", Assert.IsType<InvalidOperationException>(line.NextError()).Message);

        line.Send(Finish1Lane5 + Finish2Lane5);
        Assert.Equal(5, line.Next().Message2.Lane);
    }

    [Fact]
    public void SwimTime_HeatStartSplitAndFinishesArriveAsInformation()
    {
        using var line = new TimingDeviceLine(InputType.SwimTime);

        // Records (layout in SwimTimeMessage): kind, event, heat, lane, lap, time mmssff.
        line.Send("H00302" + "000" + "000000");
        // Time "002745" is 0 min 27 s 45 hundredths, or 27.450 s. Lap "01" on lane 4 makes this a
        // split.
        line.Send("S00302" + "401" + "002745");
        line.Send("F00302" + "402" + "005831");
        line.Send("F00302" + "502" + "010007");

        var start = line.Next();
        var m1 = start.Message1;
        Assert.Equal(
            (MessageType.Online, KindOfTime.Start, TimeType.ManualTime, 3, 2, 0),
            (m1.MessageType, m1.KindOfTime, m1.TimeType, m1.EventNumber, m1.HeatNumber, m1.Rank));
        // Ten lanes are flagged as used, since the start record names none.
        Assert.Equal(10, start.Message1.UsedLanes.Count(l => l.Used));

        var split = line.Next();
        // Splits get rank 0; only finishes are ranked.
        Assert.Equal((KindOfTime.SplitTime, 0), (split.Message1.KindOfTime, split.Message1.Rank));
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 0, 27, 450), 4, 1), split.Message2);

        var finish = line.Next();
        Assert.Equal((KindOfTime.Finish, 1), (finish.Message1.KindOfTime, finish.Message1.Rank));
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 0, 58, 310), 4, 2), finish.Message2);

        finish = line.Next();
        Assert.Equal((KindOfTime.Finish, 2), (finish.Message1.KindOfTime, finish.Message1.Rank));
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 1, 0, 70), 5, 2), finish.Message2);
    }

    [Fact]
    public void SwimTime_FinishRanksCountPerEventAndHeatAndRestartAfterHeatStarted()
    {
        using var line = new TimingDeviceLine(InputType.SwimTime);

        line.Send("F00101" + "102" + "003000");
        line.Send("F00102" + "102" + "003100");
        line.Send("F00101" + "202" + "003200");
        line.Send("H00101" + "000" + "000000");
        line.Send("F00101" + "302" + "003300");

        // Ranks count per event and heat. Heat 1 gets (1,1), heat 2 starts its own count at (2,1),
        // and heat 1 continues with (1,2). The "H" record restarts heat 1, so its next finish is
        // (1,1) again. The start item is filtered out by the Where.
        var ranks = Enumerable.Range(0, 5).Select(_ => line.Next().Message1)
            .Where(m => m.KindOfTime == KindOfTime.Finish)
            .Select(m => (m.HeatNumber, m.Rank));
        Assert.Equal([(1, 1), (2, 1), (1, 2), (1, 1)], ranks);
    }

    [Fact]
    public void SwimTime_RecordThatFailsToDecodeIsReportedAndNextRecordStillArrives()
    {
        using var line = new TimingDeviceLine(InputType.SwimTime);

        line.Send("X00101" + "102" + "003000");
        // An unknown kind letter "X" fails to decode and is reported as a FormatException.
        Assert.IsType<FormatException>(line.NextError());

        line.Send("F00101" + "102" + "003000");
        Assert.Equal(new OVM6Message2(new TimeSpan(0, 0, 0, 30, 0), 1, 2), line.Next().Message2);
        // NextError has already taken the failed record, so Errors is empty here.
        Assert.Empty(line.Errors);
    }
}
