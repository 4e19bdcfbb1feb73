using System;

namespace DataModel
{
    /// <summary>
    /// Exception signalize when e.g. multiple competitors closed to entered ones
    /// </summary>
    public class MultipleItemException : SweetException
    {
        /// <summary>
        /// The message is a composite format string filled from the parameters by the base class.
        /// </summary>
        public MultipleItemException(string message, params object[] parameters)
            : base(message, parameters)
        { }
    }
}
