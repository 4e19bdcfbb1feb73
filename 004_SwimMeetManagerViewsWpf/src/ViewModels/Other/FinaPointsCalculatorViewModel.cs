/*
 * Drives a calculator that converts between a swim time and FINA points in either direction. The
 * user picks stroke, distance, gender and pool length, and the ByTime and ByPoints flags choose
 * the direction. The computation itself lives in two delegates set by the host. This class gathers
 * the inputs, passes Ids and integer-cast enums, and writes the result back to Points or SwimTime.
 * StrokeItem and DistanceItem are the list entries, compared by Id.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class FinaPointsCalculatorViewModel : ViewModelBase
{
    public ObservableCollection<StrokeItem> Strokes { get; } = [];

    public ObservableCollection<DistanceItem> Distances { get; } = [];

    public FinaPointsCalculatorViewModel()
    {
        CalculateCommand = new RelayCommand(CalculatePoints);
    }

    public ICommand CalculateCommand { get; }

    /// <summary>
    /// Arguments are the time text, stroke Id, distance Id, and gender and pool as integers; it
    /// returns the points.
    /// </summary>
    public Func<string, long, long, int, int, int>? CalculatePointsFunc { get; set; }

    /// <summary>
    /// Takes the same inputs as CalculatePointsFunc, with points in place of the time text, and
    /// returns the time as text.
    /// </summary>
    public Func<int, long, long, int, int, string>? CalculateTimeFunc { get; set; }

    public string FinaPointsName
    {
        get => GetValue<string>(() => FinaPointsName);
        set => SetValue(() => FinaPointsName, value);
    }

    public bool ByTime
    {
        get => GetValue<bool>(() => ByTime);
        set => SetValue(() => ByTime, value);
    }

    public bool ByPoints
    {
        get => GetValue<bool>(() => ByPoints);
        set => SetValue(() => ByPoints, value);
    }

    public Gender Gender
    {
        get => GetValue<Gender>(() => Gender);
        set => SetValue(() => Gender, value);
    }

    public Pool PoolLength
    {
        get => GetValue<Pool>(() => PoolLength);
        set => SetValue(() => PoolLength, value);
    }

    public StrokeItem Stroke
    {
        get => GetValue<StrokeItem>(() => Stroke);
        set => SetValue(() => Stroke, value);
    }

    public DistanceItem Distance
    {
        get => GetValue<DistanceItem>(() => Distance);
        set => SetValue(() => Distance, value);
    }

    public string SwimTime
    {
        get => GetValue<string>(() => SwimTime);
        set => SetValue(() => SwimTime, value);
    }

    public int Points
    {
        get => GetValue<int>(() => Points);
        set => SetValue(() => Points, value);
    }

    private void CalculatePoints(object parameter)
    {
        // ByTime is checked first, so if both flags are true only points are computed. With
        // neither flag set, the command does nothing.
        if (ByTime)
        {
            // Missing input or a missing delegate ends the command silently, leaving the previous
            // result shown.
            if (Stroke == null || Distance == null || CalculatePointsFunc == null)
            {
                return;
            }

            var points = CalculatePointsFunc(SwimTime, Stroke.Id, Distance.Id, (int)Gender, (int)PoolLength);
            Points = points;
        }
        else if (ByPoints)
        {
            if (Stroke == null || Distance == null || CalculateTimeFunc == null)
            {
                return;
            }

            var result = CalculateTimeFunc(Points, Stroke.Id, Distance.Id, (int)Gender, (int)PoolLength);
            SwimTime = result;
        }
    }

    public class StrokeItem : ListItemBase<StrokeItem>
    {
        public StrokeItem(long id, string name, string shortName)
        {
            Id = id;
            Name = name;
            ShortName = shortName;
        }

        public long Id { get; }

        public string Name { get; }

        public string ShortName { get; }

        /// <summary>
        /// Equality rests on Id only, so two items with the same Id but different names compare
        /// equal. GetHashCode uses the same key to stay consistent.
        /// </summary>
        protected override bool Equals(StrokeItem obj) => Id == obj.Id;

        public override int GetHashCode() => Id.GetHashCode();

        public override string ToString() => Name;
    }

    public class DistanceItem : ListItemBase<DistanceItem>
    {
        public DistanceItem(long id, string name, int length)
        {
            Id = id;
            Name = name;
            Length = length;
        }

        public long Id { get; }

        public string Name { get; }

        public int Length { get; }

        protected override bool Equals(DistanceItem obj) => Id == obj.Id;

        public override int GetHashCode() => Id.GetHashCode();

        public override string ToString() => Name;
    }
}
