namespace SwimMeetManager.Core.Services;

/// <summary>
/// A refusal or failure reported by the national results system; its message is shown to the user.
/// </summary>
public class ExportResultsException : Exception
{
    public ExportResultsException(string message)
        : base(message)
    {
    }

    public ExportResultsException(string message, Exception innerException)
        : base(message, innerException)
    {
    }
}
