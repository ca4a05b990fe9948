/*
 * Raises EventHandler delegates stored in an EventHandlerList kept in the session under one fixed
 * key, and does nothing when there is no session or no list.
 */
using System;
using System.ComponentModel;

namespace DataLibrary.WebForms
{
    public class EventsUtility
    {
        #region Private Properties

        private static EventHandlerList m_Events
        {
            get
            {
                // Reading needs both a current context and a live session; writing checks only the
                // session.
                if (HttpContextInternal.Current != null && HttpContextInternal.IsSessionAlive)
                {    
                    return (EventHandlerList) (HttpContextInternal.Session["EventHandlerList|m_Events"]);
                }
                return null;
            }
            set
            {
                if (HttpContextInternal.IsSessionAlive)
                {
                    HttpContextInternal.Session["EventHandlerList|m_Events"] = value;
                }
            }
        }

        #endregion // Private Properties

        #region Public Methods
        public static EventHandlerList Events
        {
            get { return m_Events; }
        }
        
        public static void RaiseEvent(object eventObject, Type sender)
        {
            if (Events == null)
            {
                return;
            }
            // If the delegate stored under eventObject is not an EventHandler, this cast throws
            // InvalidCastException.
            var e = (EventHandler)(Events[eventObject]);
            if (e != null)
            {
                // The Type is passed as the sender, with empty event args.
                e(sender, EventArgs.Empty);
            }
        }
        #endregion // Public Methods
    }
}
