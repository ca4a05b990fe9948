namespace DataLibrary.ControlsHelper
{
    /// <summary>
    /// Provides a base class for all control wrappers. A control wrapper wraps a control that can be a server or client 
    /// control.
    /// 
    /// Control wrappers make it easier to write reusable code for client and server scenarios. Instead of using one and the same
    /// method with client and server control instances, the client and server controls are wrapped in the appropriate wrapper class.
    /// </summary>
    public class BaseControlWrapper
    {
        /// <summary>
        /// Contains the wrapped control object. This is needed to get all functionallity of the control, that has not been
        /// wrapped already.
        /// </summary>
        protected object m_WrappedObject;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="wrappedObject">Control that shout be wrapped.</param>
        public BaseControlWrapper(object wrappedObject)
        {
            m_WrappedObject = wrappedObject;
        }


        /// <summary>
        /// The wrapped object.
        /// </summary>
        public object WrappedObject
        {
            get
            {
                return m_WrappedObject;
            }
            set
            {
                m_WrappedObject = value;
            }
        }


        /// <summary>
        /// The Text property of the wrapped control.
        /// </summary>
        protected string _Text
        {
            get
            {
                System.Reflection.PropertyInfo pi = m_WrappedObject.GetType().GetProperty("Text");
                if (pi == null)
                    return null;

                return (string)pi.GetGetMethod().Invoke(m_WrappedObject, new object[0]);
            }
            set
            {
                System.Reflection.PropertyInfo pi = m_WrappedObject.GetType().GetProperty("Text");
                if (pi == null)
                    return;

                pi.GetSetMethod().Invoke(m_WrappedObject, new object[] { value });
            }
        }
        

        /// <summary>
        /// The ID property of the control. If the control is a server control, the wrapper uses the ID property of the server control
        /// otherwise (client control) use the Name property.
        /// </summary>
        private string _ID
        {
            get
            {
                System.Reflection.PropertyInfo pi = m_WrappedObject.GetType().GetProperty("ID");
                if (pi == null)
                    return null;

                return (string)pi.GetGetMethod().Invoke(m_WrappedObject, new object[0]);
            }
            set
            {
                System.Reflection.PropertyInfo pi = m_WrappedObject.GetType().GetProperty("ID");
                if (pi == null)
                    return;

                pi.GetSetMethod().Invoke(m_WrappedObject, new object[] { value });
            }
        }


        /// <summary>
        /// Internal name of the control.
        /// </summary>
        private string _Name
        {
            get
            {
                System.Reflection.PropertyInfo pi = m_WrappedObject.GetType().GetProperty("Name");
                if (pi == null)
                    return null;

                return (string)pi.GetGetMethod().Invoke(m_WrappedObject, new object[0]);
            }
            set
            {
                System.Reflection.PropertyInfo pi = m_WrappedObject.GetType().GetProperty("Name");
                if (pi == null)
                    return;

                pi.GetSetMethod().Invoke(m_WrappedObject, new object[] { value });
            }
        }


        /// <summary>
        /// ID of the control.
        /// </summary>
        public string ID
        {
            get
            {
                string tmpID = _ID;
                if (tmpID != null)
                    return tmpID;

                return _Name;
            }
            set
            {
                _ID = value;
                _Name = value;
            }
        }
    }
}
