namespace DataModel
{
    /// <summary>
    /// Represent exception when something similar exist
    /// For example: if you try add club with registered name or shortcut
    /// </summary>
    public class ItemExistException : SweetException
    {
       /// <summary>
       /// The message is a composite format string filled from the parameters, so literal braces in
       /// it must be doubled.
       /// </summary>
       public ItemExistException(string message, params object[] parameters)
            : base(message, parameters)
        { }

        public ItemExistException(string message)
           : base(message)
        { }
    }
}
