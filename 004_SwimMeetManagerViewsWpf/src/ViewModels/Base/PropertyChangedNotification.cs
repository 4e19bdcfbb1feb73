using System.Collections;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Linq.Expressions;
using System.Runtime.CompilerServices;

namespace SwimMeetManager.Views.Wpf.ViewModels.Base;

/// <summary>
/// Keeps property values by name, raises PropertyChanged when a value changes and then runs the
/// DataAnnotations checks the class declares (Required, Range, MaxLength, CustomValidation …).
/// The checked property's messages go to the bindings through INotifyDataErrorInfo; IsValid is the
/// result of checking the whole object. An object starts valid until a property is set.
/// </summary>
public abstract class PropertyChangedNotification : INotifyPropertyChanged, INotifyDataErrorInfo
{
    private readonly Dictionary<string, object?> values = new();
    private readonly Dictionary<string, List<string>> errors = new();
    private bool isValid = true;

    public event PropertyChangedEventHandler? PropertyChanged;

    public event EventHandler<DataErrorsChangedEventArgs>? ErrorsChanged;

    public event EventHandler? IsValidChanged;

    public virtual bool IsValid
    {
        get => isValid;
        set
        {
            if (isValid == value)
                return;

            isValid = value;
            RaiseIsValidChanged();
        }
    }

    public bool HasErrors => errors.Count > 0;

    public IEnumerable GetErrors(string? propertyName)
    {
        return propertyName != null && errors.TryGetValue(propertyName, out var messages) ? messages : Array.Empty<string>();
    }

    protected T GetValue<T>(Expression<Func<T>> propertySelector)
    {
        return GetValue<T>(GetPropertyName(propertySelector));
    }

    protected T GetValue<T>(string propertyName)
    {
        return values.TryGetValue(propertyName, out var value) && value is T typed ? typed : default!;
    }

    protected void SetValue<T>(Expression<Func<T>> propertySelector, T value)
    {
        SetValue(GetPropertyName(propertySelector), value);
    }

    /// <summary>
    /// An unchanged value raises nothing; a changed one is stored, announced and validated.
    /// </summary>
    protected void SetValue<T>(string propertyName, T value)
    {
        if (values.TryGetValue(propertyName, out var current) && Equals(current, value))
            return;

        values[propertyName] = value;
        NotifyPropertyChanged(propertyName);
        OnValidate(propertyName);
    }

    protected void NotifyPropertyChanged([CallerMemberName] string? propertyName = null)
    {
        PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
    }

    /// <summary>
    /// Checks one property (its messages are shown next to its control) and then the whole object
    /// (IsValid).
    /// </summary>
    protected void OnValidate(string propertyName)
    {
        var property = GetType().GetProperty(propertyName);
        if (property != null)
        {
            var results = new List<ValidationResult>();
            Validator.TryValidateProperty(property.GetValue(this), new ValidationContext(this) { MemberName = propertyName }, results);

            var hadErrors = errors.Remove(propertyName);
            if (results.Count > 0)
                errors[propertyName] = results.Select(x => x.ErrorMessage ?? string.Empty).ToList();

            if (hadErrors || results.Count > 0)
                ErrorsChanged?.Invoke(this, new DataErrorsChangedEventArgs(propertyName));
        }

        IsValid = Validator.TryValidateObject(this, new ValidationContext(this), null, true);
    }

    public void RaiseIsValidChanged()
    {
        IsValidChanged?.Invoke(this, EventArgs.Empty);
        NotifyPropertyChanged(nameof(IsValid));
    }

    private static string GetPropertyName<T>(Expression<Func<T>> propertySelector)
    {
        return ((MemberExpression)propertySelector.Body).Member.Name;
    }
}
