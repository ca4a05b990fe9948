using System;

namespace DataLibrary.ControlsHelper
{
    /// <summary>
    /// Wraps textbox client and server controls.
    /// </summary>
    public class TextControlWrapper : BaseControlWrapper
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that should be wrapped.</param>
        /// <param name="textChangedHandler">Function handling the TextChanged event.</param>
        public TextControlWrapper(object wrappedObject, EventHandler textChangedHandler)
            : this(wrappedObject)
        {
            TextChanged += textChangedHandler;
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that should be wrapped.</param>
        public TextControlWrapper(object wrappedObject)
            : base(wrappedObject)
        {
            m_WrappedObject.GetType().GetEvent("TextChanged").AddEventHandler(m_WrappedObject, new EventHandler(WrappedObject_TextChanged));
        }


        /// <summary>
        /// The text property of the text object.
        /// </summary>
        public string Text
        {
            get
            {
                return _Text;
            }
            set
            {
                _Text = value;
            }
        }


        private void WrappedObject_TextChanged(object sender, System.EventArgs e)
        {
            if (TextChanged != null)
                TextChanged(this, e);
        }


        /// <summary>
        /// Occurs after the content in the edit control has changed.
        /// </summary>
        public event System.EventHandler TextChanged;
    }
}
