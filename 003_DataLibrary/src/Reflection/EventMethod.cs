namespace DataLibrary.Reflection
{
    /// <summary>
    /// Possibile <see cref="System.Reflection.EventInfo"/> parameters 
    /// when we ask for an event's methods
    /// </summary>
    public enum EventMethod
    {
        /// <summary>
        /// The <see cref="EventInfo.GetAddMethod()"/>
        /// </summary>
        Add,
        /// <summary>
        /// The <see cref="EventInfo.GetRemoveMethod()"/>
        /// </summary>
        Remove,
        /// <summary>
        /// The <see cref="EventInfo.GetRaiseMethod()"/>
        /// </summary>
        Raise
    }
}
