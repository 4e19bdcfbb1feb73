using System.Runtime.CompilerServices;

namespace DataModel.Configuration
{
    /// <summary>
    /// Marks the distances the program defines itself (as against those the user adds); only the
    /// user's own are written to the old configuration section.
    /// </summary>
    internal static class DistanceSystemObject
    {
        private static readonly ConditionalWeakTable<DataModel.Distance, object> SystemDistances = new();

        extension(DataModel.Distance distance)
        {
            public bool IsSystemObject
            {
                get => SystemDistances.TryGetValue(distance, out _);
                set
                {
                    if (value)
                    {
                        SystemDistances.AddOrUpdate(distance, distance);
                    }
                    else
                    {
                        SystemDistances.Remove(distance);
                    }
                }
            }
        }
    }
}
