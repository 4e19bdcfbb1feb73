using DataModel;
using SwimMeetManager.Views.Wpf.ViewModels.Event;
using SwimMeetManager.Views.Wpf.Views;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The competition menu: the event screen (new event, the selected event) and the competition's
/// jobs.
/// </summary>
public partial class MainViewModel
{
    public ObservableCollection<DataModel.Event> Events { get; } = [];

    public DataModel.Event? SelectedEvent { get => GetValue(() => SelectedEvent); set => SetValue(() => SelectedEvent, value); }

    public RelayCommand NewEventCommand => new(_ => OpenEvent(null), _ => IsCompetitionOpen);

    public RelayCommand EditEventCommand => new(_ => OpenEvent(SelectedEvent), _ => SelectedEvent != null);

    private void RefreshEvents()
    {
        Events.Clear();
        Context.Value.Events.GetEventsSorted().ToList().ForEach(Events.Add);
    }

    private void OpenEvent(DataModel.Event? evt)
    {
        var context = Context.Value;
        var settings = Settings.Value;
        var view = new EventView();
        var viewModel = view.ViewModel;
        var tab = viewModel.EventTab;

        context.Sessions.OrderBy(x => x.Order).ToList().ForEach(x => tab.Sessions.Add(new SessionsItemViewModel(x.Id, x.Order, x.Name)));
        for (var i = 0; i < settings.Strokes.Count; i++)
        {
            tab.Strokes.Add(new ListItem<long>(i, settings.Strokes[i].Name));
        }

        for (var i = 0; i < settings.Distances.Count; i++)
        {
            tab.Distances.Add(new DistanceListItem(i, settings.Distances[i].Name, settings.Distances[i].SectionCount));
        }

        foreach (var parent in context.Events.GetEventsSorted().Where(x => x != evt))
        {
            tab.Events.Add(new EventParentItemViewModel(parent.Id, parent.EventNumber, parent.Name, parent.Gender, parent.Session?.Name ?? string.Empty, parent.Distance.SectionCount));
        }

        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.All, "Všichni"));
        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.ByCategory, "Podle kategorií"));
        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.ByHeat, "Podle rozplaveb"));
        tab.ResultsGroupings.Add(new ResultsGroupingItemViewModel(ResultsGrouping.ByYear, "Podle ročníků"));

        foreach (var category in context.Categories.OrderBy(x => x.Order))
        {
            tab.Categories.Add(new CategoryItemViewModel(category.Id, category.ShortName, category.Name, category.Gender, string.Empty, category.Region)
            {
                Checked = evt?.Categories.Any(x => x.Id == category.Id) ?? settings.App.SelectAllCategories
            });
        }

        if (evt == null)
        {
            tab.EventNumber = context.Events.Count == 0 ? 1 : context.Events.Max(x => x.EventNumber) + 1;
            tab.Session = tab.Sessions.LastOrDefault();
            tab.ResultsGrouping = tab.ResultsGroupings[0];
            tab.AutoEventName = true;
        }
        else
        {
            tab.EventNumber = evt.EventNumber;
            tab.Session = tab.Sessions.FirstOrDefault(x => x.Id == evt.Session?.Id);
            tab.Distance = tab.Distances.FirstOrDefault(x => settings.Distances[(int)x.Id] == evt.Distance);
            tab.Stroke = tab.Strokes.FirstOrDefault(x => settings.Strokes[(int)x.Id] == evt.Stroke);
            tab.Gender = evt.Gender;
            tab.EventType = evt.EventType;
            tab.EventParent = tab.Events.FirstOrDefault(x => x.Id == evt.EventParentId);
            tab.Seeding = evt.Seeding == Seeding.Circle ? SeedingType.Fina : SeedingType.Normal;
            tab.FinaHeatsCount = evt.FinaHeatsCount;
            tab.FinalBlockHeatsCount = evt.FinalBlockHeatsCount;
            tab.ResultsGrouping = tab.ResultsGroupings.FirstOrDefault(x => x.Grouping == evt.ResultsGrouping);
            tab.EventName = evt.Name;
            tab.AutoEventName = tab.IsAutoEventName(evt.Name);
        }

        if (!ShowDialog(view, viewModel) || tab.Distance == null || tab.Stroke == null)
        {
            return;
        }

        var distance = settings.Distances[(int)tab.Distance.Id];
        var stroke = settings.Strokes[(int)tab.Stroke.Id];
        var categories = context.Categories.Where(x => tab.Categories.Any(c => c.Checked && c.Id == x.Id)).ToArray();
        var seeding = tab.Seeding == SeedingType.Fina ? Seeding.Circle : Seeding.Normal;
        var eventParent = tab.EventType == EventType.Heat ? null : context.Events.FirstOrDefault(x => x.Id == tab.EventParent?.Id);
        if (evt == null)
        {
            evt = new DataModel.Event(IdentityGenerator.NextId(), tab.EventName!, tab.EventNumber, categories, seeding, tab.EventType,
                eventParent, distance, stroke, tab.Gender, LimitType.NoLimit, 0);
            context.Events.Add(evt);
        }
        else
        {
            evt.Name = tab.EventName!;
            evt.EventNumber = tab.EventNumber;
            evt.Categories = categories;
            evt.Seeding = seeding;
            evt.EventType = tab.EventType;
            evt.EventParentId = eventParent?.Id ?? 0;
            evt.Distance = distance;
            evt.Stroke = stroke;
            evt.Gender = tab.Gender;
        }

        evt.Session = context.Sessions.FirstOrDefault(x => x.Id == tab.Session?.Id) ?? evt.Session;
        evt.FinaHeatsCount = tab.FinaHeatsCount;
        evt.FinalBlockHeatsCount = tab.FinalBlockHeatsCount;
        evt.ResultsGrouping = tab.ResultsGrouping?.Grouping ?? ResultsGrouping.All;
        RefreshEvents();
        SelectedEvent = evt;
    }
}
