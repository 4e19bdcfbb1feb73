namespace SwimMeetManager.Core.Services;

/// <summary>
/// Sends the program's errors to the vendor's log service.
/// </summary>
public interface IServiceLogger
{
    Task LogErrorAsync(Exception ex);
}
