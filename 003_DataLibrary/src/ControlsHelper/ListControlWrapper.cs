using System;
using System.Collections;

namespace DataLibrary.ControlsHelper
{
    /// <summary>
    /// Wraps listbox client and server controls.
    /// </summary>
    public class ListControlWrapper : BaseControlWrapper
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that should be wrapped.</param>
        /// <param name="selectedIndexChangedHandler">Function handling the SelectedIndexChanged event.</param>
        public ListControlWrapper(object wrappedObject, EventHandler selectedIndexChangedHandler)
            : this(wrappedObject)
        {
            SelectedIndexChanged += selectedIndexChangedHandler;
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that should be wrapped.</param>
        public ListControlWrapper(object wrappedObject)
            : base(wrappedObject)
        {
            m_WrappedObject.GetType().GetEvent("SelectedIndexChanged").AddEventHandler(m_WrappedObject, new EventHandler(WrappedObject_SelectedIndexChanged));
        }


        /// <summary>
        /// All items inserted in the listbox.
        /// </summary>
        public IList Items
        {
            get
            {
                return (IList)(m_WrappedObject.GetType().GetProperty("Items").GetGetMethod().Invoke(m_WrappedObject, new object[0]));
            }
            set
            {
                m_WrappedObject.GetType().GetProperty("Items").GetSetMethod().Invoke(m_WrappedObject, new object[] { value });
            }
        }


        /// <summary>
        /// The SelectedIndex property of the wrapped listbox.
        /// </summary>
        public int SelectedIndex
        {
            get
            {
                return (int)(m_WrappedObject.GetType().GetProperty("SelectedIndex").GetGetMethod().Invoke(m_WrappedObject, new object[0]));
            }
            set
            {
                m_WrappedObject.GetType().GetProperty("SelectedIndex").GetSetMethod().Invoke(m_WrappedObject, new object[] { value });
            }
        }


        /// <summary>
        /// The SelectedItem property of the wrapped listbox.
        /// </summary>
        public object SelectedItem
        {
            get
            {
                return m_WrappedObject.GetType().GetProperty("SelectedItem").GetGetMethod().Invoke(m_WrappedObject, new object[0]);
            }
            set
            {
                m_WrappedObject.GetType().GetProperty("SelectedItem").GetSetMethod().Invoke(m_WrappedObject, new object[] { value });
            }
        }


        private void WrappedObject_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (SelectedIndexChanged != null)
                SelectedIndexChanged(this, e);
        }


        /// <summary>
        /// Occurs when the selected item in the list control is changed.
        /// </summary>
        public event System.EventHandler SelectedIndexChanged;
    }
}
