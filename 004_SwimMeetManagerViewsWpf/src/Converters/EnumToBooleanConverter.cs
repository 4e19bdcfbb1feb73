using System.Globalization;

namespace SwimMeetManager.Views.Wpf.Converters;

/// <summary>
/// Binds a radio button to one value of an enum property: checked while the property holds the
/// value given as ConverterParameter, and checking it sets that value.
/// </summary>
public class EnumToBooleanConverter : IValueConverter
{
    public object Convert(object? value, Type targetType, object? parameter, CultureInfo culture)
    {
        return Equals(value, parameter);
    }

    public object? ConvertBack(object? value, Type targetType, object? parameter, CultureInfo culture)
    {
        return value is true ? parameter : Binding.DoNothing;
    }
}
