/*
 * Load lists all clubs of the context ordered by ShortName, picks the current one and copies the
 * competitor's fields, or defaults, into bindable properties. Save, hooked to RequestClose,
 * resolves the selected club by Id and writes everything back, creating and adding the Competitor
 * first when Load received null.
 */
using DataModel;
using DataModel.Extensions;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits a competitor (a new one when none is loaded): name, gender, birth year, registration number, club and
/// withdrawal. OK writes it back into the DataContext; withdrawing the competitor withdraws all their entries.
/// </summary>
public class CompetitorViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    private Competitor? competitor;

    public CompetitorViewModel()
    {
        RequestClose += Save;
    }

    /// <summary>
    /// Club choices: each club's Id paired with its ShortName.
    /// </summary>
    public ObservableCollection<ListItem<long>> Clubs { get; } = [];

    [Required(ErrorMessage = "Pole je povinné")]
    public string FirstName { get => GetValue(() => FirstName); set => SetValue(() => FirstName, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public string LastName { get => GetValue(() => LastName); set => SetValue(() => LastName, value); }

    public Gender Gender { get => GetValue(() => Gender); set => SetValue(() => Gender, value); }

    [Range(1900, 9999, ErrorMessage = "Rok musí být v rozmezí 1900 - 9999")]
    public int BirthYear { get => GetValue(() => BirthYear); set => SetValue(() => BirthYear, value); }

    public string RegistrationId { get => GetValue(() => RegistrationId); set => SetValue(() => RegistrationId, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public ListItem<long>? Club { get => GetValue(() => Club); set => SetValue(() => Club, value); }

    public bool Withdrawn { get => GetValue(() => Withdrawn); set => SetValue(() => Withdrawn, value); }

    /// <summary>
    /// A new competitor may be given the club it is added to.
    /// </summary>
    public void Load(Competitor? competitor, Club? club = null)
    {
        this.competitor = competitor;
        Clubs.Clear();
        foreach (var item in Context.Value.Clubs.OrderBy(c => c.ShortName))
        {
            Clubs.Add(new ListItem<long>(item.Id, item.ShortName));
        }

        FirstName = competitor?.FirstName ?? string.Empty;
        LastName = competitor?.LastName ?? string.Empty;
        // A new competitor starts as male, born ten years before the current year.
        Gender = competitor?.Gender ?? Gender.Male;
        BirthYear = competitor?.BirthYear ?? DateTime.Today.Year - 10;
        RegistrationId = competitor?.RegistrationId ?? string.Empty;
        // The competitor's own club wins; the club passed in is used when the competitor is null
        // or has no club. With neither, or no match in Clubs, Club stays null and its Required
        // rule fails.
        Club = Clubs.FirstOrDefault(c => c.Id == (competitor?.Club ?? club)?.Id);
        Withdrawn = competitor?.Withdrawn ?? false;
        OnValidate(nameof(LastName));
    }

    private void Save()
    {
        // Relies on Club being set, which its Required rule asks for; the Id is resolved back to
        // the DataContext's Club object.
        var club = Context.Value.Clubs.Find(Club!.Id)!;
        if (competitor == null)
        {
            competitor = new Competitor(FirstName, LastName, string.Empty, Gender, BirthYear, RegistrationId);
            Context.Value.Competitors.Add(competitor);
        }

        competitor.FirstName = FirstName;
        competitor.LastName = LastName;
        competitor.Gender = Gender;
        competitor.BirthYear = BirthYear;
        competitor.RegistrationId = RegistrationId;
        competitor.Club = club;
        // Only a change from not withdrawn to withdrawn calls Withdraw; clearing the flag just
        // sets Withdrawn back, and this method leaves the entries as they are.
        if (Withdrawn && !competitor.Withdrawn)
        {
            competitor.Withdraw();
        }
        else
        {
            competitor.Withdrawn = Withdrawn;
        }
    }
}
