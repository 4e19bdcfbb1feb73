namespace DataModel.PrintDocuments.Utils;

public static class DoubleExtensions
{
    /// <summary>
    /// Layout sizes use NaN for "not set" (the item keeps its own size).
    /// </summary>
    public static bool IsNaN(this double value) => double.IsNaN(value);
}
