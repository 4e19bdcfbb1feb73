/*
 * Base exception whose message is built with string.Format from the given parameters.
 */
using System;

namespace DataModel
{
    public class SweetException : Exception
    {
        public SweetException(string message, params object[] parameters)
            : base(string.Format(message, parameters))
        { }
    }
}
