/*
 * A tickable category row, holding identity and descriptive fields fixed at construction plus a
 * mutable Checked flag that raises change notification. Equality is by Id, and the row displays as
 * its Name.
 */
using SwimMeetManager.Views.Wpf.Enums;
using SwimMeetManager.Views.Wpf.ViewModels.Base;

namespace SwimMeetManager.Views.Wpf.ViewModels.Event;

public class CategoryItemViewModel(long id, string shortName, string name, Gender gender, string limit, string region) : ListItemBase<CategoryItemViewModel>
{
    private bool @checked;

    public long Id { get; } = id;
    public string ShortName { get; } = shortName;
    public string Name { get; } = name;
    public Gender Gender { get; } = gender;
    public string Limit { get; } = limit;
    public string Region { get; } = region;

    public bool Checked
    {
        get => @checked;
        set
        {
            // Notification is raised on every assignment, even when the value is unchanged;
            // EventTabViewModel's toggle command and CheckAllCategories both write through here.
            @checked = value;
            NotifyPropertyChanged(nameof(Checked));
        }
    }

    protected override bool Equals(CategoryItemViewModel obj)
    {
        return Id == obj.Id;
    }

    public override string ToString()
    {
        return Name;
    }
}
