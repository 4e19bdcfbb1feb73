/*
 * Backs a masters points calculator form. The user picks a stroke, distance and point table from
 * the three collections and sets pool, gender, age and time. CalculateCommand passes the chosen
 * ids and values to CalculateFunc and stores the returned number in Points. The calculation itself
 * lives in whatever delegate the owner assigns to CalculateFunc, so that must be set before the
 * command does anything.
 */
using System.Collections.ObjectModel;

using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class MastersPointsCalculatorViewModel : PropertyChangedNotification
{
    public MastersPointsCalculatorViewModel()
    {
        CalculateCommand = new RelayCommand(o =>
        {
            // When any selection or the delegate is null, nothing is computed and Points keeps its
            // previous value. Gender, Pool, Age and Time are not checked, so an empty Time string
            // reaches the delegate as it is.
            if(Stroke == null
                || Distance == null
                || SelectedPointTable == null
                || CalculateFunc == null)
                return;

            Points = CalculateFunc(Stroke.Id, Distance.Id, Gender, Age, Time, SelectedPointTable.Id, Pool);
        });
    }

    public RelayCommand CalculateCommand { get; }
    /// <summary>
    /// Arguments arrive in this order: stroke id, distance id, gender, age, time text, point table
    /// id, pool. The delegate's result becomes Points.
    /// </summary>
    public Func<long, long, Gender, int, string, int, Pool, double> CalculateFunc { get; set; }

    public Pool Pool
    {
        get => GetValue(() => Pool);
        set => SetValue(() => Pool, value);
    }

    public Gender Gender
    {
        get => GetValue(() => Gender);
        set => SetValue(() => Gender, value);
    }

    public ListItem<int> SelectedPointTable
    {
        get => GetValue(() => SelectedPointTable);
        set => SetValue(() => SelectedPointTable, value);
    }

    public ListItem<long> Distance
    {
        get => GetValue(() => Distance);
        set => SetValue(() => Distance, value);
    }

    public ListItem<long> Stroke
    {
        get => GetValue(() => Stroke);
        set => SetValue(() => Stroke, value);
    }

    public int Age
    {
        get => GetValue(() => Age);
        set => SetValue(() => Age, value);
    }

    public string Time
    {
        get => GetValue(() => Time);
        set => SetValue(() => Time, value);
    }

    public double Points
    {
        get => GetValue(() => Points);
        set => SetValue(() => Points, value);
    }

    /// <summary>
    /// The command reads only the Id of each selected item and never looks into these lists.
    /// </summary>
    public ObservableCollection<ListItem<int>> PointTables { get; } = new ObservableCollection<ListItem<int>>();
    public ObservableCollection<ListItem<long>> Distances { get; } = new ObservableCollection<ListItem<long>>();
    public ObservableCollection<ListItem<long>> Strokes { get; } = new ObservableCollection<ListItem<long>>();
}
