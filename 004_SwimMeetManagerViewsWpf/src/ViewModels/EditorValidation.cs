using System.Globalization;
using DataModel;

namespace SwimMeetManager.Views.Wpf.ViewModels;

/// <summary>
/// The DataAnnotations checks of the editors' texts that 001 parses: swim times ("mm:ss,hh", empty = none) and times of
/// day ("HH:mm").
/// </summary>
public static class EditorValidation
{
    public static ValidationResult? ValidateSwimTime(string? value, ValidationContext context)
    {
        return string.IsNullOrWhiteSpace(value) || TimePeriod.TryParseExact(value, out _)
            ? ValidationResult.Success
            : new ValidationResult("Čas musí mít formát mm:ss,hh");
    }

    public static ValidationResult? ValidateTimeOfDay(string? value, ValidationContext context)
    {
        return TimeSpan.TryParseExact(value?.Trim(), [@"h\:mm", @"hh\:mm"], CultureInfo.InvariantCulture, out _)
            ? ValidationResult.Success
            : new ValidationResult("Čas musí mít formát HH:mm");
    }
}
