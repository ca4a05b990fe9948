/*
 * Reports whether a delegate already sits in an event's invocation list, matching the same method
 * on the same target; a null event gives false.
 */
using System;

namespace DataLibrary.Utility
{
	public class EventUtility
	{
		public bool IsEventHandlerRegistered(EventHandler onEventHandler, Delegate prospectiveHandler)
		{
			if (onEventHandler != null )
			{
				foreach ( Delegate existingHandler in onEventHandler.GetInvocationList())
				{
					if ( existingHandler == prospectiveHandler )
					{
						return true;
					}
				}
			}
			return false;
		}
	}
}
