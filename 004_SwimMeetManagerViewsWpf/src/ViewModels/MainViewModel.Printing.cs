/*
 * Fills the printing screens from the open competition. Every print command can run only while a
 * competition is open; it creates its view and passes OpenPrint a lambda that seeds that screen's
 * view model. OpenPrint first loads the matching page layouts and selects one, then runs the
 * lambda, so the lambda already sees a layout set, and finally shows the view. The Fill helpers
 * copy clubs, regions, sessions and events from Context.Value into the view model's collections.
 * FillIndividualPoints adds the point definitions and hands back the first one for the screen's
 * Settings.
 */
using DataModel;
using SwimMeetManager.Views.Wpf.ViewModels.Printing;
using SwimMeetManager.Views.Wpf.Views.Printing;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The printing menu: each command opens a printing screen with its lists filled from the open
/// competition; the screen's Print button writes the PDF (PrintViewModel).
/// </summary>
public partial class MainViewModel
{
    /// <summary>
    /// Like every command here, this can execute only while IsCompetitionOpen is true.
    /// </summary>
    public RelayCommand PrintAccreditationCardCommand => new(_ => OpenPrint<Printing.AccreditationCardViewModel>(new AccreditationCardView(), vm => FillClubs(vm.Clubs)), _ => IsCompetitionOpen);

    public RelayCommand PrintClubCompetitorsCommand => new(_ => OpenPrint<Printing.ClubCompetitorsViewModel>(new ClubCompetitorsView(), vm =>
    {
        FillClubs(vm.Clubs);
        FillRegions(vm.Regions);
        // Gender starts at Mix.
        vm.Gender = Gender.Mix;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintClubEntriesCommand => new(_ => OpenPrint<Printing.ClubEntriesViewModel>(new ClubEntriesView(), vm =>
    {
        FillClubs(vm.Clubs);
        // Entries start sorted by name and switched on for printing.
        vm.EntriesSort = Printing.ClubEntriesViewModel.EntriesSortType.ByName;
        vm.PrintEntries = true;
    }), _ => IsCompetitionOpen);

    /// <summary>
    /// The club points definitions made in the editors; without any, a ranking of men, of women
    /// and of all, each scored by the points of the final times in every finished event.
    /// </summary>
    public RelayCommand PrintClubPointsCommand => new(_ => OpenPrint<Printing.ClubPointsViewModel>(new ClubPointsView(), vm =>
    {
        // The definitions from the editors are used when there are any. Otherwise three defaults
        // split by gender are used: men, women and all together.
        vm.Definitions.AddRange(ClubPointsDefinitions.Count > 0
            ? ClubPointsDefinitions
            : [new() { Name = "Muži", Gender = Gender.Male }, new() { Name = "Ženy", Gender = Gender.Female }, new() { Name = "Celkem", Gender = Gender.Mix }]);
        // Each ClubPoints item carries the index of its definition. With the defaults, item 0 is
        // the men's ranking, 1 the women's and 2 the mixed one.
        for (var i = 0; i < vm.Definitions.Count; i++)
        {
            vm.ClubPoints.Add(new Printing.ClubPointsViewModel.ClubPointsItemViewModel(i, vm.Definitions[i].Gender, vm.Definitions[i].Name));
        }
        vm.PrintFinaPoints = true;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintClubResultsCommand => new(_ => OpenPrint<Printing.ClubResultsViewModel>(new ClubResultsView(), vm =>
    {
        FillClubs(vm.Clubs);
        FillRegions(vm.Regions);
        vm.PrintPosition = false;
        // The split distance starts at the competition's own split length.
        vm.SplitsDistance = Context.Value.Competition.SplitLength;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintClubsCommand => new(_ => OpenPrint<Printing.ClubsViewModel>(new ClubsView(), vm =>
    {
        vm.ColumnsCount = ColumnsType.One;
        vm.PrintShortName = true;
        vm.PrintName = true;
    }), _ => IsCompetitionOpen);

    /// <summary>
    /// The entry cards of every competitor's individual entries, competitor by competitor.
    /// </summary>
    public RelayCommand PrintCompetitorEntryCardsCommand => new(_ => OpenPrint<Printing.CompetitorEntryCardsViewModel>(new CompetitorEntryCardsView(), vm =>
    {
        // Sorted by competitor name, then by event order, so one competitor's cards come together
        // in programme order.
        var entries = Context.Value.IndividualEntries.OrderBy(e => e.Competitor.FullName).ThenBy(e => e.Event.Order).ToList();
        vm.CompetitorName = "Všichni závodníci";
        for (var i = 0; i < entries.Count; i++)
        {
            // i is the position in that sorted list. If the first competitor has two entries,
            // those cards get 0 and 1, and the next competitor's cards start at 2.
            vm.Entries.Add(new Printing.CompetitorEntryCardsViewModel.EntryItemViewModel(entries[i].Id, entries[i].Event.EventNumber,
                $"{entries[i].Event} - {entries[i].Competitor.FullName}", entries[i].Gender, i));
        }
        vm.Columns = ColumnsType.One;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintCountsCommand => new(_ => OpenPrint<Printing.CountsViewModel>(new CountsView(), vm =>
        Context.Value.Categories.ToList().ForEach(x => vm.Categories.Add(new Printing.CountsViewModel.CategoryItem(x.Id, x.ShortName, x.Name, x.Gender)))), _ => IsCompetitionOpen);

    public RelayCommand PrintDiplomaCommand => new(_ => OpenPrint<Printing.DiplomaViewModel>(new DiplomaView(), vm =>
    {
        var context = Context.Value;
        context.Categories.ToList().ForEach(x => vm.Categories.Add(new Printing.DiplomaViewModel.CategoryItem(x.Id, x.Gender, x.ShortName, x.Name, $"{x.BornSince}-{x.BornTo}", x.Region)));
        // Birth years are the distinct years of all competitors, in ascending order, each labelled
        // with its own number.
        context.Competitors.Select(c => c.BirthYear).Distinct().Order().ToList().ForEach(x => vm.BirthYears.Add(new Printing.DiplomaViewModel.BirthYearItem(x, x.ToString())));
        // Choosing by category is offered when the competition has categories; otherwise choosing
        // by birth year takes its place.
        vm.CategoriesVisible = vm.Categories.Count > 0;
        vm.BirthYearsVisible = !vm.CategoriesVisible;
        // Starts at three diplomas, the same default the individual points diploma uses.
        vm.DiplomaCount = 3;
        vm.Gender = Gender.Mix;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintDisqualificationsCommand => new(_ => OpenPrint<Printing.DisqualificationsViewModel>(new DisqualificationsView(), vm => FillEvents(vm.Sessions, vm.Events)), _ => IsCompetitionOpen);

    public RelayCommand PrintEntriesByCategoryCommand => new(_ => OpenPrint<Printing.EntriesByCategoryViewModel>(new EntriesByCategoryView(), vm =>
    {
        FillEvents(vm.Sessions, vm.Events);
        Context.Value.Categories.ToList().ForEach(x => vm.Categories.Add(new Printing.EntriesByCategoryViewModel.CategoryItem(x.Id, x.ShortName, x.Name, x.Gender)));
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintEventEntriesCommand => new(_ => OpenPrint<Printing.EventEntriesViewModel>(new EventEntriesView(), vm => FillEvents(vm.Sessions, vm.Events)), _ => IsCompetitionOpen);

    public RelayCommand PrintEventEntryCardsCommand => new(_ => OpenPrint<Printing.EventEntryCardsViewModel>(new EventEntryCardsView(), vm =>
    {
        FillEvents(vm.Sessions, vm.Events);
        vm.Columns = ColumnsType.One;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintEventResultsCommand => new(_ => OpenPrint<Printing.EventResultsViewModel>(new EventResultsView(), vm => FillEvents(vm.Sessions, vm.Events)), _ => IsCompetitionOpen);

    public RelayCommand PrintIndividualPointsCommand => new(_ => OpenPrint<Printing.IndividualPointsViewModel>(new IndividualPointsView(), vm =>
        vm.Settings = FillIndividualPoints(vm.Definitions)), _ => IsCompetitionOpen);

    public RelayCommand PrintIndividualPointsDiplomaCommand => new(_ => OpenPrint<Printing.IndividualPointsDiplomaViewModel>(new IndividualPointsDiplomaView(), vm =>
    {
        vm.Settings = FillIndividualPoints(vm.Definitions);
        vm.DiplomaCount = 3;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintLateEntriesCommand => new(_ => OpenPrint<Printing.LateEntriesViewModel>(new LateEntriesView(), vm => vm.Title = "Pozdní přihlášky"), _ => IsCompetitionOpen);

    public RelayCommand PrintParticipantLettersCommand => new(_ => OpenPrint<Printing.ParticipantLettersViewModel>(new ParticipantLettersView(), vm => FillClubs(vm.Clubs)), _ => IsCompetitionOpen);

    /// <summary>
    /// Places start at three.
    /// </summary>
    public RelayCommand PrintPlacedSummaryCommand => new(_ => OpenPrint<Printing.PlacedSummaryViewModel>(new PlacedSummaryView(), vm => vm.PlacesCount = 3), _ => IsCompetitionOpen);

    public RelayCommand PrintRefereesCommand => new(_ => OpenPrint<Printing.RefereesViewModel>(new RefereesView(), vm => vm.Title = "Rozhodčí"), _ => IsCompetitionOpen);

    public RelayCommand PrintScheduleCommand => new(_ => OpenPrint<Printing.ScheduleViewModel>(new ScheduleView(), vm =>
    {
        Context.Value.Sessions.OrderBy(x => x.Order).ToList().ForEach(x => vm.Sessions.Add(new SessionsItemViewModel(x.Id, x.Order, x.Name)));
        // The title starts as the competition's title.
        vm.Title = Context.Value.Competition.Title;
    }), _ => IsCompetitionOpen);

    public RelayCommand PrintSeedingCommand => new(_ => OpenPrint<Printing.SeedingViewModel>(new SeedingView(), vm =>
    {
        FillEvents(vm.Sessions, vm.Events);
        vm.PrintNoBlocks = true;
    }), _ => IsCompetitionOpen);

    /// <summary>
    /// Fills the screen's view model and shows the screen. The screen offers the competition's page layouts by name,
    /// the diploma layouts for diplomas and the others for the other printouts, the first chosen.
    /// </summary>
    private void OpenPrint<TViewModel>(Window view, Action<TViewModel> fill)
        where TViewModel : PrintViewModel
    {
        var vm = view.GetViewModel<TViewModel>();
        // Only these two screens count as diplomas. They get the diploma layouts, and every other
        // screen gets the other layouts.
        var isDiploma = vm is Printing.DiplomaViewModel or Printing.IndividualPointsDiplomaViewModel;
        Context.Value.PageSettings.Where(p => p.IsDiploma == isDiploma).ToList().ForEach(vm.PageSettings.Add);
        // With no matching layout, a new default PageSetting is used, so the screen always has one
        // selected.
        vm.PageSetting = vm.PageSettings.FirstOrDefault() ?? new();
        // This runs after the layout is chosen, so a fill lambda sees PageSetting already set and
        // could replace it.
        fill(vm);
        ShowDialog(view);
    }

    /// <summary>
    /// The individual points definitions made in the editors; without any, the points of the
    /// final times in every event. Returns the first.
    /// </summary>
    private PointsIndividualSettings FillIndividualPoints(ObservableCollection<PointsIndividualSettings> definitions)
    {
        (IndividualPointsDefinitions.Count > 0 ? IndividualPointsDefinitions : [new() { Name = "Body jednotlivců" }]).ForEach(definitions.Add);
        // Index 0 exists because at least one definition was just added. When the collection
        // arrives empty, this is the first one added.
        return definitions[0];
    }

    private void FillClubs(ObservableCollection<ClubItemViewModel> clubs)
    {
        Context.Value.Clubs.ToList().ForEach(x => clubs.Add(new ClubItemViewModel(x.Id, x.ShortName, x.Name, x.Country, x.Region)));
    }

    private void FillRegions(ObservableCollection<string> regions)
    {
        // Regions are taken from the clubs with empty ones skipped, each listed once and in sorted
        // order.
        Context.Value.Clubs.Select(x => x.Region).Where(x => !string.IsNullOrEmpty(x)).Distinct().Order().ToList().ForEach(regions.Add);
    }

    private void FillEvents(ObservableCollection<SessionsItemViewModel> sessions, ObservableCollection<EventItemViewModel> events)
    {
        var context = Context.Value;
        // Sessions are added in their Order. Each event carries its session's id and name, so the
        // screen can relate the two lists.
        context.Sessions.OrderBy(x => x.Order).ToList().ForEach(x => sessions.Add(new SessionsItemViewModel(x.Id, x.Order, x.Name)));
        context.Events.GetEventsSorted().ToList().ForEach(x => events.Add(new EventItemViewModel(x.Id, x.Session.Id, x.Session.Name, x.Order, x.ToString())));
    }
}
