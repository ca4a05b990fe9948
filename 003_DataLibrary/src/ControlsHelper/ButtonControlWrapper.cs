using System;

namespace DataLibrary.ControlsHelper
{
    /// <summary>
    /// Wraps button client and server controls.
    /// </summary>
    public class ButtonControlWrapper : BaseControlWrapper
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that should be wrapped.</param>
        /// <param name="clickHandler">Function handling the Click event.</param>
        public ButtonControlWrapper(object wrappedObject, EventHandler clickHandler)
            : this(wrappedObject)
        {
            this.Click += clickHandler;
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that should be wrapped.</param>
        public ButtonControlWrapper(object wrappedObject)
            : base(wrappedObject)
        {
            m_WrappedObject.GetType().GetEvent("Click").AddEventHandler(m_WrappedObject, new EventHandler(WrappedObject_Click));
        }
        private void WrappedObject_Click(object sender, EventArgs e)
        {
            if (Click != null)
                Click(this, e);
        }


        /// <summary>
        /// Occurs when the button is clicked.
        /// </summary>
        public event System.EventHandler Click;
    }
}
