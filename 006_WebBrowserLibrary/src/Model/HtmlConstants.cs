/*
 * Gathers tag, attribute and method names for looking up and driving elements in an HTML document.
 */
using System;

namespace WebBrowserLibrary.Model
{
    public static class HtmlConstants
    {
        public const string TableTagName = "table";
        public const string DdTagName = "dd";
        public const string InputElementTag = "input";
        public const string NameAttributeName = "name";
        public const string TypeSubmit = "submit";
        public const string ValueAttributeName = "value";
        /// <summary>
        /// Named like a DOM method rather than an attribute.
        /// </summary>
        public const string ClickMethodName = "click";
        /// <summary>
        /// Capitalised, unlike the other attribute names here.
        /// </summary>
        public const string TypeAttributeName = "Type";
        /// <summary>
        /// className is the DOM property name for the class attribute, which IE-based
        /// HtmlElement.GetAttribute expects instead of class.
        /// </summary>
        public const string ClassAttributeName = "className";
        public const string HrefAttributeName = "href";
        public const string DivElementTag = "div";
        public const string AnchorElementTag = "a";
        public const string IdAttributeName = "id";
        public const string ButtonTagName = "button";
        public const string DlTagName = "dl";
    }
}
