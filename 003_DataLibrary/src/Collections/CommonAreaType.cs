using System.Collections.Generic;
using DataLibrary.DataAccess;
using DataLibrary.Exceptions;
using DataLibrary.WebForms;

namespace DataLibrary.Collections {
    /// <summary>
    /// Per-session store of values grouped first by table or page name and then by key.
    /// </summary>
    public class CommonAreaType {
        private readonly Dictionary<string, Dictionary<string, object>> _commonAreaDictionary = new Dictionary<string, Dictionary<string, object>>();

        /// <summary>
        /// Gets or sets a value that represents the table or query that contains the Data.
        /// </summary>
        public string TableOrPageName {
            get { return _tableOrPageName ?? HttpContext.Request.Url.AbsoluteUri; }
            set { _tableOrPageName = value; }
        }

        private string _tableOrPageName;

        /// <summary>
        /// Gets a value that represents the current common area of the Session.
        /// </summary>
        public static CommonAreaType CommonArea {
            get {
                if (HttpContext.Session["CommonArea"] == null) HttpContext.Session["CommonArea"] = new CommonAreaType();

                return (CommonAreaType)HttpContext.Session["CommonArea"];
            }
        }

        /// <summary>
        /// Gets or sets the element that represents the object with the specified key in the Common Area.
        /// </summary>
        public object this[string tableOrPageName, string keyName] {
            get {
                AdjustTableAndKeyNames(ref tableOrPageName, ref keyName);

                if (!_commonAreaDictionary.ContainsKey(tableOrPageName)) return null;

                if (!_commonAreaDictionary[tableOrPageName].ContainsKey(keyName)) return null;

                return _commonAreaDictionary[tableOrPageName][keyName];
            }
            set {
                AdjustTableAndKeyNames(ref tableOrPageName, ref keyName);

                // The page bucket is created even when the value is null, leaving an empty bucket
                // behind.
                if (!_commonAreaDictionary.ContainsKey(tableOrPageName)) _commonAreaDictionary.Add(tableOrPageName, new Dictionary<string, object>());

                if (!_commonAreaDictionary[tableOrPageName].ContainsKey(keyName)) {
                    // Assigning null to a key that does not exist stores nothing; assigning null
                    // to an existing key removes it.
                    if (value != null) _commonAreaDictionary[tableOrPageName].Add(keyName, value);
                }
                else if (value == null)
                    _commonAreaDictionary[tableOrPageName].Remove(keyName);
                else
                    _commonAreaDictionary[tableOrPageName][keyName] = value;
            }
        }

        /// <summary>
        /// Gets or sets the element that represents the object with the specified key in the Common Area for the current Page or Table.
        /// </summary>
        public object this[string keyName] {
            get {
                return this[TableOrPageName, keyName];
            }
            set {
                this[TableOrPageName, keyName] = value;
            }
        }

        /// <summary>
        /// Resets the Common Area for the specified Table or Page
        /// </summary>
        public void Reset(string tableOrPageName) {
            // Passes a non-null dummy key so the null-key check inside the helper does not throw.
            string keyName = "";

            AdjustTableAndKeyNames(ref tableOrPageName, ref keyName);

            if (_commonAreaDictionary.ContainsKey(tableOrPageName)) _commonAreaDictionary.Remove(tableOrPageName);
        }

        /// <summary>
        /// Resets all the Common Area for the current Page
        /// </summary>
        public void Reset() {
            Reset(TableOrPageName);
        }

        public bool ContainsKey(string keyName) {
            return ContainsKey(TableOrPageName, keyName);
        }

        /// <summary>
        /// Returns a value that indicates if the Common Area contains the specified Key for the specified Table or Page.
        /// </summary>
        public bool ContainsKey(string tableOrPageName, string keyName) {
            AdjustTableAndKeyNames(ref tableOrPageName, ref keyName);

            if (!_commonAreaDictionary.ContainsKey(tableOrPageName)) return false;

            if (!_commonAreaDictionary[tableOrPageName].ContainsKey(keyName)) return false;

            return true;
        }

        /// <summary>
        /// Assigns the specified value to the key
        /// </summary>
        public void Add(string keyName, object value) {
            this[TableOrPageName, keyName] = value;
        }

        /// <summary>
        /// Assigns the specified value to the key for the specified page or table
        /// </summary>
        public void Add(string tableOrPageName, string keyName, object value) {
            this[tableOrPageName, keyName] = value;
        }

        /// <summary>
        /// Removes the specified key from the CommonArea and returns it value.
        /// </summary>
        public object Remove(string keyName) {
            object value = this[TableOrPageName, keyName];
            this[TableOrPageName, keyName] = null;
            return value;
        }

        /// <summary>
        /// Removes the specified key from the CommonArea and returns it value.
        /// </summary>
        public object Remove(string tableOrPageName, string keyName) {
            object value = this[tableOrPageName, keyName];
            this[tableOrPageName, keyName] = null;
            return value;
        }

        /// <summary>
        /// Both names must be non-null; when the database converts names to upper case, keys are
        /// matched without regard to case.
        /// </summary>
        private static void AdjustTableAndKeyNames(ref string tableOrPageName, ref string keyName) {
            if (tableOrPageName == null) throw new DataLibraryException("Please specify a valid Table Name!");

            if (DataBase.ConvertNamesToUpperCase) tableOrPageName = tableOrPageName.ToUpper();

            if (keyName == null) throw new DataLibraryException("Please specify a valid Key!");

            if (DataBase.ConvertNamesToUpperCase) keyName = keyName.ToUpper();
        }
    }
}
