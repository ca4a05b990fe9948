/*
 * Declares helpers for a WebBrowser document. They find HtmlElements by tag name and text content,
 * or by tag and id. They apply delegates to what they find, and they strip scripts or repeated
 * line breaks from the text.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace WebBrowserLibrary.Interfaces
{
    public interface IWebBrowserUtility
    {
        string CleanInnerText();
        /// <summary>
        /// Returns a bool after applying the action to the single given element.
        /// </summary>
        bool ExecuteAction(HtmlElement htmlElement, Action<HtmlElement> action);
        HtmlElement FindElementByContent(string tagName, string textToSearch, bool tagOnly = false);
        bool FindElementByContentAndExecuteAction(string tagName, string textToSearch, Action<HtmlElement> action, bool tagOnly = false);
        List<HtmlElement> FindElementByContentList(string tagName, string textToSearch, bool tagOnly = false);
        List<HtmlElement> FindElementsByContent(string tagName, string textToSearch, bool tagOnly = false);
        /// <summary>
        /// Unlike the single-element variant, the action here receives the whole list of matches at
        /// once.
        /// </summary>
        bool FindElementsByContentAndExecuteAction(string tagName, string textToSearch, Action<List<HtmlElement>> action, bool tagOnly = false);
        HtmlElement FindInDocumentById(string elementTag, string id);
        bool FindInDocumentByIdAndSetValue(string elementTag, string id, string value);
        List<string> GetElementsOuterHtml(HtmlElementCollection elementsByTagName);
        string RemoveMultipleCrLfFromElement();
        void RemoveScriptsFromElement();
    }
}
