/*
 * Load copies a Club's fields into bindable properties and keeps the Club object; a new club gets
 * empty text, zero and false. Save, hooked to RequestClose, writes every property back onto that
 * object, first creating the Club and adding it to the context's Clubs when Load received null.
 */
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits a club of the competition (a new one when none is loaded); OK writes it back into the DataContext.
/// </summary>
public class ClubViewModel : ViewModelBase
{
    private Core.Data.Lazy<DataContext> Context { get; } = new();
    /// <summary>
    /// Null for a new club until Save creates it; after Save it holds the club written.
    /// </summary>
    private Club? club;

    public ClubViewModel()
    {
        // Subscribed before the window's own handler, so the club is saved before the window closes.
        RequestClose += Save;
    }

    [Required(ErrorMessage = "Pole je povinné")]
    public string ShortName { get => GetValue(() => ShortName); set => SetValue(() => ShortName, value); }
    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }
    public string Address { get => GetValue(() => Address); set => SetValue(() => Address, value); }
    public string Contact { get => GetValue(() => Contact); set => SetValue(() => Contact, value); }
    public string Phone { get => GetValue(() => Phone); set => SetValue(() => Phone, value); }
    public string Email { get => GetValue(() => Email); set => SetValue(() => Email, value); }
    public string WebUrl { get => GetValue(() => WebUrl); set => SetValue(() => WebUrl, value); }
    public string Country { get => GetValue(() => Country); set => SetValue(() => Country, value); }
    public string Region { get => GetValue(() => Region); set => SetValue(() => Region, value); }
    public int WebId { get => GetValue(() => WebId); set => SetValue(() => WebId, value); }
    public bool PriorityEntries { get => GetValue(() => PriorityEntries); set => SetValue(() => PriorityEntries, value); }

    public void Load(Club? club)
    {
        this.club = club;
        // Each field falls back to a neutral value when club is null, so nothing from an earlier
        // Load stays behind.
        ShortName = club?.ShortName ?? string.Empty;
        Name = club?.Name ?? string.Empty;
        Address = club?.Address ?? string.Empty;
        Contact = club?.Contact ?? string.Empty;
        Phone = club?.Phone ?? string.Empty;
        Email = club?.Email ?? string.Empty;
        WebUrl = club?.WebUrl ?? string.Empty;
        Country = club?.Country ?? string.Empty;
        Region = club?.Region ?? string.Empty;
        WebId = club?.WebId ?? 0;
        PriorityEntries = club?.PriorityEntries ?? false;
        // ShortName is validated once all fields are set; a new club starts with an empty
        // ShortName, which the Required rule rejects.
        OnValidate(nameof(ShortName));
    }

    private void Save()
    {
        if (club == null)
        {
            // The constructor takes only some fields, so the assignments below still run for a new
            // club and also set Contact, Country, Region, WebId and PriorityEntries.
            club = new Club(ShortName, Name, Address, Phone, Email, WebUrl);
            Context.Value.Clubs.Add(club);
        }

        club.ShortName = ShortName;
        club.Name = Name;
        club.Address = Address;
        club.Contact = Contact;
        club.Phone = Phone;
        club.Email = Email;
        club.WebUrl = WebUrl;
        club.Country = Country;
        club.Region = Region;
        club.WebId = WebId;
        club.PriorityEntries = PriorityEntries;
    }
}
