using System;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel;

using DataLibrary.Collections;
using DataLibrary.Reflection;

namespace DataLibrary.WebForms
{
    /// <summary>
    /// Utility to transport page values without the use of the Session object, that does not allow values of type System WideBusinessLayer.Common.MyDataSet because of
    /// the Transparent Proxy.
    /// </summary>
    /// <example>
    /// 
    /// In order to use the class, you need to do two things:
    /// 
    /// 1. In your Global.asax file, you need to add this code, in order to clear the values when done:
    /// 
    /// <code>
    /// void Application_EndRequest(object sender, EventArgs e) {
    ///     DataLibrary.WebForms.PageValueUtility.ClearRequestValues();
    ///	}
    /// </code>
    /// 
    /// 2. In your page, you need to add the Values that you want. Ex:
    /// 
    /// <code>
    /// DataLibrary.WebForms.PageValueUtility.PageValueDataSet = MyDataSetInstance;
    /// </code>
    /// 
    /// Notice that what is this doing is not sending the data, just leaving it for other pages.
    /// 
    /// To receive this Value, choose the destination page, Client.aspx. In there, you just need to do:
    /// <code>
    /// this.ClientTable.MyDataSetValue = DataLibrary.WebForms.PageValueUtility.PageValueDataSet;
    /// </code>
    /// 
    /// Or this one:
    /// 
    /// <code>
    /// this.ClientTable.MyDataSetValue = DataLibrary.WebForms.PageValueUtility.PageValueDataSet;
    /// DataLibrary.WebForms.PageValueUtility.PageValueDataSet = null;
    /// </code>
    /// 
    /// In the last example, the parameter was send to the page, and deleted afterwards. We strongly suggest setting the value to null, 
    /// just in case something unplanned occur (like a redirection of pages)
    /// </example>
    public class PageValueUtility
	{
        /// <summary>
        /// Returns a Dictionary of type "string-DataSet" in the Session HttpContext.
        /// </summary>
        /// <seealso cref="DataLibrary.WebForms.PageValueType"/>
        public static PageValueType Item
		{
			get
			{
				// All values of this class hang off one dictionary, kept in session under
				// "PageValueUtility" and created on first read.
				NameIntCollection Session = HttpContextInternal.Session;
				if (HttpContextInternal.Session == null)
				{
					return null;
				}

				if (Session["PageValueUtility"] == null)
				{
					Session["PageValueUtility"] = new PageValueType();
				}

                return (PageValueType)Session["PageValueUtility"];
			}
		}

        
        /// <summary>
        /// Returns the delegate invoked when PageValue is read. It is stored in Session.
        /// </summary>
        /// <seealso cref="DataLibrary.WebForms.PageValueUtility.PageValue"/>
        public static GetConditionDelegate RegisterPageValue
		{
			get
			{
				return (GetConditionDelegate)HttpContextInternal.Session["RegisterPageValue"];
			}
			set
			{
				HttpContextInternal.Session["RegisterPageValue"] = value;
			}
		}

        /// <summary>
        /// Returns the delegate invoked when ThisPageLifetimeValue is read. It is stored in Session.
        /// </summary>
        public static GetConditionDelegate RegisterThisPageLifetimeValue
		{
			get
			{
				return (GetConditionDelegate)HttpContextInternal.Session["RegisterThisPageLifetimeValue"];
			}
			set
			{
				HttpContextInternal.Session["RegisterThisPageLifetimeValue"] = value;
			}
		}

        /// <summary>
        /// Gets the value stored under the key "PageValue" in the Dictionary Item in the SESSION only.
        /// </summary>
        /// <value>Type: PageValueType</value>
        /// <seealso cref="DataLibrary.WebForms.PageValueUtility.Item"/>
        /// <seealso cref="DataLibrary.WebForms.PageValueUtility.PageValueDataSet"/>
        public static PageValueType PageValue
		{
			get
			{
				if (HttpContextInternal.Session == null)
				{
					return null;
				}

				// The registered delegate runs on every read, before the dictionary is fetched or
				// created.
				if (RegisterPageValue != null)
				{
					RegisterPageValue();
				}

				if (Item["PageValue"] == null)
				{
					Item["PageValue"] = new PageValueType();
				}

				return (PageValueType)Item["PageValue"];
			}
		}

        /// <summary>
        /// Shortcut: Gets/sets the Dictionary field with key "Value" in the value of PageValue.
        /// </summary>
        /// <value>Type: DataSet</value>
        /// <seealso cref="DataLibrary.WebForms.PageValueUtility.PageValue"/>
        public static DataSet PageValueDataSet
		{
			get
			{
				// Reading adds a null "Value" entry when it is absent. The setter goes through the
				// PageValueType indexer, so assigning null removes the entry again. A stored value
				// must be a DataSet or null.
				if (!PageValue.ContainsKey("Value"))
				{
					PageValue.Add("Value", null);
				}

				return (DataSet)PageValue["Value"];
			}
			set
			{
				PageValue["Value"] = value;
			}
		}

        /// <summary>
        /// Gets the value stored under the key "SessionValue" in the Dictionary Item in the SESSION only.
        /// </summary>
        /// <value>Type: PageValueType</value>
        /// <seealso cref="DataLibrary.WebForms.PageValueUtility.Item"/>
        public static PageValueType SessionValue
		{
			get
			{
				if (HttpContextInternal.Session == null)
				{
					return null;
				}

				// The result is not used. The call only sets the session flag on the first read.
				RegisterSessionValue();

				if (Item["SessionValue"] == null)
				{
					Item["SessionValue"] = new PageValueType();
				}

				return (PageValueType)Item["SessionValue"];
			}
		}

        /// <summary>
        /// Gets the value stored under the key "ThisPageLifetimeValue" in the Dictionary Item in the SESSION only.
        /// </summary>
        /// <value>Type: PageValueType</value>
        /// <seealso cref="DataLibrary.WebForms.PageValueUtility.Item"/>
        public static PageValueType ThisPageLifetimeValue
		{
			get
			{
				if (HttpContextInternal.Session == null)
				{
					return null;
				}
                //This is just to ensure the Request object exists, in order to avoid exceptions in method RemoveThisPageLifetimeValue
                HttpContextInternal.Request.Url.ToString();

				// The registered delegate runs on every read, after the Request check and before
				// the dictionary is fetched or created.
				if (RegisterThisPageLifetimeValue != null)
				{
					RegisterThisPageLifetimeValue();
				}

				string strKey = "ThisPageLifetimeValue";
				if (Item[strKey] == null)
				{
					Item[strKey] = new PageValueType();
				}

				return (PageValueType)Item[strKey];
			}
		}
        
        /// <summary>
        /// Marks the session value as registered. Returns false if it was already registered.
        /// </summary>
        internal static bool RegisterSessionValue()
		{
			// The flag is stored in Item, so it lasts for the session. True is returned only on
			// the first call per session. A stored flag must be a bool.
			if (Item["RegisterSessionValue"] != null && (bool)Item["RegisterSessionValue"] == true)
			{
				return false;
			}

			Item["RegisterSessionValue"] = true;

			return true;
		}
        
		
        /// <summary>
        /// Used to store any Common Area object you need, that will be cleared when the session is abandoned. Requires WideBusinessLayer.
        /// </summary>
        /// <value>Dictionary</value>
        public static Dictionary<string, object> DataCommonArea
		{
			get
			{
				if (PageValueUtility.Item == null)
				{
					return null;
				}

				// Assigning null through the setter is allowed. The next read then replaces it
				// with a new empty dictionary.
				if (Item["CA"] == null)
				{
					Item["CA"] = new Dictionary<string, object>();
				}

				return (Dictionary<string, object>)Item["CA"];
			}
			set
			{
				if (PageValueUtility.Item == null)
				{
					return;
				}
				Item["CA"] = value;
			}
		}

        /// <summary>
        /// The PageValue has been clean, and you need to re-create it.
        /// </summary>
        public static event EventHandler PageValueCleaned
		{
			add { Events.AddHandler(PageValueCleanedEvent, value); }
			remove { Events.RemoveHandler(PageValueCleanedEvent, value); }
		}

        /// <summary>
        /// This property returns a System.ComponentModel.EventHandlerList, that is used internally for Events management. The list follows the pattern: "EventName-EventHandler".
        /// </summary>
        protected static EventHandlerList Events
		{
			get
			{
				// The list is kept in session, so PageValueCleaned subscriptions belong to one
				// session rather than to the application.
				if (Item["_events"] == null)
				{
					Item["_events"] = new EventHandlerList();
				}

				return (EventHandlerList)Item["_events"];
			}
		}

        /// <summary>
        /// It is an event handler in this class. It will rise when the event PageValueCleanedEvent of the event list is called.
        /// </summary>
        /// <param name="e"></param>
        public static void OnPageValueCleaned(EventArgs e)
		{
			// The event is static, so each handler receives the PageValueUtility type as sender.
			// Handlers run in subscription order.
			if (Events[PageValueCleanedEvent] != null)
			{
				Delegate[] delegateList = Events[PageValueCleanedEvent].GetInvocationList();

				foreach (EventHandler item in delegateList)
				{
					item(typeof(PageValueUtility), e);
				}
			}
		}

        /// <summary>
        /// A read-only field that is used internally in this class. 
        /// It represents the key in the Events list for the event PageValueCleanedEvent.
        /// </summary>
        internal static readonly object PageValueCleanedEvent = "PageValueCleaned";
    }
}
