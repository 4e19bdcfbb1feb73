/*
 * Carries an exception to event handlers; it is set once in the constructor and cannot change.
 */
namespace RalteVik.Omega;

public class ExceptionEventArgs : EventArgs
{
    public ExceptionEventArgs(Exception exception)
    {
        Exception = exception;
    }

    public Exception Exception { get; }
}
