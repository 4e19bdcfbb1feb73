namespace SwimMeetManager.Core;

/// <summary>
/// The program's registry of shared objects: the program's start registers one instance per type
/// (data context, settings, dialogs, services), and the rest of the program resolves them by that
/// type. A later registration of the same type replaces the earlier one.
/// </summary>
public static class Repository
{
    private static readonly Dictionary<Type, object> instances = new();

    public static void Register<T>(T instance) where T : class
    {
        ArgumentNullException.ThrowIfNull(instance);

        lock (instances)
        {
            instances[typeof(T)] = instance;
        }
    }

    /// <summary>
    /// Resolves by the exact type it was registered under, not by a base type or interface of it.
    /// </summary>
    public static T Resolve<T>() where T : class
    {
        lock (instances)
        {
            if (instances.TryGetValue(typeof(T), out object? instance))
            {
                return (T)instance;
            }
        }

        throw new InvalidOperationException($"No instance of {typeof(T).FullName} is registered in {nameof(Repository)}.");
    }
}
