namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// A club of the clubs register, with the fields of the register's file; Countries and Regions
/// are the choices offered when editing it.
/// </summary>
public class ClubCounterViewModel : PropertyChangedNotification
{
    public ObservableCollection<string> Countries { get; } = [];

    public ObservableCollection<string> Regions { get; } = [];

    public int WebId { get => GetValue(() => WebId); set => SetValue(() => WebId, value); }

    public string ShortName { get => GetValue(() => ShortName); set => SetValue(() => ShortName, value); }

    public string Name { get => GetValue(() => Name); set => SetValue(() => Name, value); }

    public string Person { get => GetValue(() => Person); set => SetValue(() => Person, value); }

    public string Address { get => GetValue(() => Address); set => SetValue(() => Address, value); }

    public string Phone { get => GetValue(() => Phone); set => SetValue(() => Phone, value); }

    public string Email { get => GetValue(() => Email); set => SetValue(() => Email, value); }

    public string Web { get => GetValue(() => Web); set => SetValue(() => Web, value); }

    public string Country { get => GetValue(() => Country); set => SetValue(() => Country, value); }

    public string Region { get => GetValue(() => Region); set => SetValue(() => Region, value); }

    /// <summary>
    /// A club with neither a short name nor a name, as a newly added one.
    /// </summary>
    public bool IsEmpty => string.IsNullOrWhiteSpace(ShortName) && string.IsNullOrWhiteSpace(Name);
}
