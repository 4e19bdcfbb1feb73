namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// A checkable club in the club lists; its Country and Region let the screens check clubs by
/// nation or region.
/// </summary>
public class ClubItemViewModel(long id, string shortName, string name, string country, string region) : ListItemBase<ClubItemViewModel>
{
    private bool isChecked;

    public long Id { get; } = id;

    public string ShortName { get; } = shortName;

    public string Name { get; } = name;

    public string Country { get; } = country;

    public string Region { get; } = region;

    public bool IsChecked
    {
        get => isChecked;
        set
        {
            isChecked = value;
            NotifyPropertyChanged();
        }
    }

    protected override bool Equals(ClubItemViewModel obj) => Id == obj.Id;

    public override int GetHashCode() => Id.GetHashCode();

    public override string ToString() => Name;
}
