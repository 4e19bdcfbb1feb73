/*
 * Holds the editable settings of one swimming distance: name, length, split length, section count,
 * type flags, and whether it is a system or editable entry. Name must be present and unique. The
 * item does not decide uniqueness itself but asks the ValidateNameFunc delegate assigned by the
 * owning list. Setting DistanceType also keeps IsRelay in step.
 */
namespace SwimMeetManager.Views.Wpf.ViewModels.Other;

public class DistanceViewModel : ViewModelBase
{
    /// <summary>
    /// Takes a name and returns false when it clashes with another distance. If the delegate is
    /// left null, the uniqueness check always passes.
    /// </summary>
    public Func<string, bool>? ValidateNameFunc { get; set; }

    [Required(ErrorMessage = "Pole je povinné")]
    [CustomValidation(typeof(DistanceViewModel), nameof(ValidateUniqueName), ErrorMessage = "Název tratě musí být unikátní")]
    public string Name
    {
        get => GetValue<string>(() => Name)!;
        set => SetValue(() => Name, value);
    }

    public int Length
    {
        get => GetValue<int>(() => Length);
        set => SetValue(() => Length, value);
    }

    public int SplitLength
    {
        get => GetValue<int>(() => SplitLength);
        set => SetValue(() => SplitLength, value);
    }

    public int SectionCount
    {
        get => GetValue<int>(() => SectionCount);
        set => SetValue(() => SectionCount, value);
    }

    public bool UseDefaultSplitLength
    {
        get => GetValue<bool>(() => UseDefaultSplitLength);
        set => SetValue(() => UseDefaultSplitLength, value);
    }

    public DistanceType DistanceType
    {
        get => GetValue<DistanceType>(() => DistanceType);
        set
        {
            SetValue(() => DistanceType, value);
            // IsRelay is derived only here; setting IsRelay directly does not change DistanceType.
            IsRelay = value == DistanceType.Relay;
        }
    }

    public bool IsFinaType
    {
        get => GetValue<bool>(() => IsFinaType);
        set => SetValue(() => IsFinaType, value);
    }

    public bool IsMastersType
    {
        get => GetValue<bool>(() => IsMastersType);
        set => SetValue(() => IsMastersType, value);
    }

    public bool IsFinswimmingType
    {
        get => GetValue<bool>(() => IsFinswimmingType);
        set => SetValue(() => IsFinswimmingType, value);
    }

    public bool IsRelay
    {
        get => GetValue<bool>(() => IsRelay);
        set => SetValue(() => IsRelay, value);
    }

    public bool IsSystem
    {
        get => GetValue<bool>(() => IsSystem);
        set => SetValue(() => IsSystem, value);
    }

    public bool CanEdit
    {
        get => GetValue<bool>(() => CanEdit);
        set => SetValue(() => CanEdit, value);
    }

    public static ValidationResult? ValidateUniqueName(string? name, ValidationContext context)
    {
        // Validation attributes call this static method, so the instance is taken from the
        // context. A null delegate gives null, which is not false, so the name is accepted.
        var isValid = ((DistanceViewModel)context.ObjectInstance).ValidateNameFunc?.Invoke(name);
        return isValid == false ? new ValidationResult("Jméno disciplíny již existuje") : ValidationResult.Success;
    }
}
