/*
 * Opens the FINA and masters points calculator dialogs as modal windows owned by the main window.
 * Each open reads the settings once and creates a new view. It fills the view's model with
 * defaults and with the strokes and distances of the settings. It then hands the model delegates
 * that close over those settings and turn the screen's choices back into settings entries.
 */
using DataModel;
using SwimMeetManager.Views.Wpf.ViewModels.Other;
using SwimMeetManager.Views.Wpf.Views.Other;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The points calculators: FINA points (time to points and back) and masters points, over the
/// base times the settings hold.
/// </summary>
public partial class MainViewModel
{
    /// <summary>
    /// Expression-bodied, so each read of the property creates a new command.
    /// </summary>
    public RelayCommand FinaPointsCalculatorCommand => new(_ => OpenFinaPointsCalculator());

    public RelayCommand MastersPointsCalculatorCommand => new(_ => OpenMastersPointsCalculator());

    private void OpenFinaPointsCalculator()
    {
        var settings = Settings.Value;
        var view = new FinaPointsCalculatorView();
        var viewModel = view.ViewModel;
        viewModel.FinaPointsName = settings.App.FinaPointsName;
        viewModel.ByTime = true;
        viewModel.PoolLength = Pool.Short;
        viewModel.Gender = Gender.Male;
        // Each stroke and distance is identified by its position in the settings list; the
        // delegates below index the lists back with those ids.
        for (var i = 0; i < settings.Strokes.Count; i++)
        {
            viewModel.Strokes.Add(new FinaPointsCalculatorViewModel.StrokeItem(i, settings.Strokes[i].Name, settings.Strokes[i].ShortName));
        }

        for (var i = 0; i < settings.Distances.Count; i++)
        {
            viewModel.Distances.Add(new FinaPointsCalculatorViewModel.DistanceItem(i, settings.Distances[i].Name, settings.Distances[i].Length));
        }

        // Shared by both delegates: casts the gender code to Gender and looks the base time up; a
        // null result means there is no base time for that combination.
        FinaEventPoints? FindBaseTime(long strokeId, long distanceId, int gender, int pool) =>
            FinaPointsCalculator.FindBaseTime(settings, settings.Distances[(int)distanceId], settings.Strokes[(int)strokeId], (Gender)gender, pool);

        viewModel.CalculatePointsFunc = (time, strokeId, distanceId, gender, pool) =>
        {
            var basePoints = FindBaseTime(strokeId, distanceId, gender, pool);
            // A missing base time, or time text that does not parse, gives 0 points rather than an
            // error.
            if (basePoints == null || !TimePeriod.TryParseExact(time, out var swimTime))
            {
                return 0;
            }

            return FinaPointsCalculator.GetPoints(basePoints, swimTime);
        };
        viewModel.CalculateTimeFunc = (points, strokeId, distanceId, gender, pool) =>
        {
            var basePoints = FindBaseTime(strokeId, distanceId, gender, pool);
            // Without a base time the time box is left empty.
            return basePoints == null ? string.Empty : FinaPointsCalculator.GetTime(basePoints, points).ToString();
        };
        ShowDialog(view);
    }

    private void OpenMastersPointsCalculator()
    {
        var settings = Settings.Value;
        var view = new MastersPointsCalculatorView();
        var viewModel = view.ViewModel;
        viewModel.Pool = Pool.Short;
        viewModel.Gender = Gender.Male;
        // Tables are added in ascending version order, so LastOrDefault below picks the highest
        // version.
        foreach (var table in settings.MastersPoints.OrderBy(x => x.Version))
        {
            viewModel.PointTables.Add(new ListItem<int>(table.Version, table.Version.ToString()));
        }

        // The table the settings name is preselected; if it is not listed, the newest one is, e.g.
        // versions 1 and 3 with setting 2 selects 3.
        viewModel.SelectedPointTable = viewModel.PointTables.FirstOrDefault(x => x.Id == settings.App.MastersPoints) ?? viewModel.PointTables.LastOrDefault()!;
        for (var i = 0; i < settings.Strokes.Count; i++)
        {
            viewModel.Strokes.Add(new ListItem<long>(i, settings.Strokes[i].Name));
        }

        for (var i = 0; i < settings.Distances.Count; i++)
        {
            viewModel.Distances.Add(new ListItem<long>(i, settings.Distances[i].Name));
        }

        // Time text that does not parse gives 0 points; the pool enum goes to the calculator as an
        // int.
        viewModel.CalculateFunc = (strokeId, distanceId, gender, age, time, version, pool) =>
            TimePeriod.TryParseExact(time, out var swimTime)
                ? new MastersPointsCalculator(settings.Strokes[(int)strokeId], settings.Distances[(int)distanceId], gender, age, swimTime, version, (int)pool).Points
                : 0;
        ShowDialog(view);
    }
}
