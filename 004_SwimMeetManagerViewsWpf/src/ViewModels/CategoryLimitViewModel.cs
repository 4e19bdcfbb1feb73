using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// Edits the limit of one of an event's categories: how many heats or competitors of the category go on (or none),
/// whether only final A counts, whether the category's leaders keep together in the seeded heats and whether it swims
/// last. Choosing a category shows its limit. OK writes it into the event's category limits.
/// </summary>
public class CategoryLimitViewModel : ViewModelBase
{
    private DataModel.Event? swimEvent;

    public CategoryLimitViewModel()
    {
        RequestClose += Save;
    }

    public ObservableCollection<ListItem<long>> Categories { get; } = [];

    public string EventName { get => GetValue(() => EventName); set => SetValue(() => EventName, value); }

    [Required(ErrorMessage = "Pole je povinné")]
    public ListItem<long>? Category
    {
        get => GetValue(() => Category);
        set
        {
            SetValue(() => Category, value);
            var limit = swimEvent?.EventLimits.FirstOrDefault(l => l.Category.Id == value?.Id);
            LimitType = limit?.EventLimit.LimitType ?? LimitType.NoLimit;
            LimitValue = limit?.EventLimit.LimitValue ?? 0;
            OnlyFinalA = limit?.EventLimit.OnlyFinalA ?? false;
            KeepTogether = limit?.KeepTogether ?? false;
            HeatLast = limit?.HeatLast ?? false;
        }
    }

    public LimitType LimitType { get => GetValue(() => LimitType); set => SetValue(() => LimitType, value); }

    [Range(0, 9999, ErrorMessage = "Hodnota musí být v rozmezí 0 - 9999")]
    public decimal LimitValue { get => GetValue(() => LimitValue); set => SetValue(() => LimitValue, value); }

    public bool OnlyFinalA { get => GetValue(() => OnlyFinalA); set => SetValue(() => OnlyFinalA, value); }

    public bool KeepTogether { get => GetValue(() => KeepTogether); set => SetValue(() => KeepTogether, value); }

    public bool HeatLast { get => GetValue(() => HeatLast); set => SetValue(() => HeatLast, value); }

    public void Load(DataModel.Event swimEvent, CategoryLimit? limit = null)
    {
        this.swimEvent = swimEvent;
        Categories.Clear();
        foreach (var category in swimEvent.Categories)
        {
            Categories.Add(new ListItem<long>(category.Id, category.Name));
        }

        EventName = swimEvent.Name;
        Category = Categories.FirstOrDefault(c => c.Id == limit?.Category.Id) ?? Categories.FirstOrDefault();
        OnValidate(nameof(Category));
    }

    private void Save()
    {
        var limit = swimEvent!.EventLimits.FirstOrDefault(l => l.Category.Id == Category!.Id);
        if (limit == null)
        {
            limit = new CategoryLimit(swimEvent.Categories.First(c => c.Id == Category!.Id), new EventLimit(LimitType, LimitValue, OnlyFinalA));
            swimEvent.EventLimits.Add(limit);
        }

        limit.EventLimit.LimitType = LimitType;
        limit.EventLimit.LimitValue = LimitValue;
        limit.EventLimit.OnlyFinalA = OnlyFinalA;
        limit.KeepTogether = KeepTogether;
        limit.HeatLast = HeatLast;
    }
}
