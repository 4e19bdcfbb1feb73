namespace SwimMeetManager.Core.Data;

/// <summary>
/// A shared object resolved through <see cref="Repository"/> on first use of <see cref="Value"/>,
/// so a field can be set before the program's start has registered the object. A failed resolve is
/// not remembered: the next read of Value tries again.
/// </summary>
public class Lazy<T> where T : class
{
    private T? value;

    public T Value => value ??= Repository.Resolve<T>();
}
