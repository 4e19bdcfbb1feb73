/*
 * Exception for badly formatted input; both constructors hand the message to SweetException's
 * formatting constructor.
 */
namespace DataModel
{
    public class BadFormatException : SweetException
    {
        public BadFormatException(string message)
            : base(message)
        { }

        public BadFormatException(string message, params object[] parameters)
            : base(message, parameters)
        { }
    }
}
