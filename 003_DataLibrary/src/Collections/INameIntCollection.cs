#region UsingDirectives

using System;
using System.IO;
using System.Collections.Specialized;
using System.Threading;

#endregion

namespace DataLibrary.Collections
{
    /// <summary>
    /// Represents a collection of key, value pairs that expose a SystemWeb Collection. NOTE: There are no implementation of IEnumerable!
    /// </summary>
    public interface INameIntCollection
    {
        #region Properties

        /// <summary>
        /// Gets or sets the System.Web collection object
        /// </summary>
        object CollectionObject { get; set; }

        /// <summary>
        /// Gets all the Http variables that have been sent to this page 
        /// </summary>
        NameValueCollection ServerVariables { get; }

        /// <summary>
        /// Gets the ASP.NET Session ID
        /// </summary>
        string SessionID { get; }

        /// <summary>
        /// Gets the ASP.NET Session timeout
        /// </summary>
        int Timeout { get; }

        /// <summary>
        /// Gets the full url of the virtual file
        /// </summary>
        Uri Url { get; }

        /// <summary>
        /// Gets the path of the virtual file
        /// </summary>
        string Path { get; }

        /// <summary>
        /// Gets or sets the filetype of the virtual file. This is the same as setting the Http ContentType
        /// </summary>
        string ContentType { get; set; }

        /// <summary>
        /// Gets all the keys in the collection object
        /// </summary>
        System.Collections.ICollection Keys { get; }

        /// <summary>
        /// Access by key into the wrapped System.Web collection.
        /// </summary>
        object this[string key] { get; set; }

        /// <summary>
        /// Access by position into the same collection.
        /// </summary>
        object this[int index] { get; set; }

        #endregion

        #region Events

        /// <summary>
        /// Raised when CollectionObject is assigned.
        /// </summary>
        event EventHandler SystemWebCollectionObjectSetted;
        #endregion

        #region Methods

        #region Utility Methods

        /// <summary>
        /// Finds the physical file location of the virtual file.
        /// </summary>
        string MapPath(string sourcePath);

        /// <summary>
        /// Adds an object to the ASP.NET collection.
        /// </summary>
        void Add(string key, object value);

        /// <summary>
        /// Adds an Http header.
        /// </summary>
        void AddHeader(string key, object value);

        /// <summary>
        /// Adds an object to the ASP.NET collection.
        /// </summary>
        void Add(string key, object value, int timeToExpire);

        /// <summary>
        /// This method is used when making a call from a <see cref="ScheduledWork"/> object.
        /// </summary>
        void ScheduledWorkCallback(object sender);

        /// <summary>
        /// Clears all items from collection
        /// </summary>
        void Clear();

        /// <summary>
        /// Finishes an Asp.NET Response including removing all cookies
        /// </summary>
        void End();

        /// <summary>
        /// This method is used to determine whether or not the colection contains a certain key.
        /// </summary>
        bool ContainsKey(string key);

        /// <summary>
        /// Gets a dictionary enumerator that will iterate through the collection.
        /// </summary>
        System.Collections.IDictionaryEnumerator GetEnumerator();

        /// <summary>
        /// Inserts a row into the Asp.NET Response.
        /// </summary>
        void Write(string value);

        /// <summary>
        /// Removes an item from the collection.
        /// </summary>
        object Remove(string key);

        #endregion

        #endregion
    }
}
