/*
 * Base for importers: holds the Settings and the semicolon column separator.
 */
namespace DataModel.Stream;

public abstract class StreamBase(Settings settings)
{
    protected static readonly char ColumnSeparator = ';';

    protected Settings Settings { get; } = settings;
}
