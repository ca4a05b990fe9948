using System.Collections.Generic;

namespace DataLibrary.WebForms
{    
	/// <summary>
	/// The indexer hides the base one rather than overriding it. Code holding a
	/// Dictionary&lt;string, object&gt; reference gets the base indexer, which throws on a missing
	/// key.
	/// </summary>
	public class PageValueType : Dictionary<string, object>
	{
		/// <summary>
		/// Gets an object, if value doesn't exists it returns null.
		/// </summary>
		/// <param name="key"></param>
		/// <returns></returns>
		public new object this[string key]
		{
			get
			{
				if (!this.ContainsKey(key))
				{
					return null;
				}
				return base[key];
			}
			set
			{
				// Null on an existing key removes it. Null on a missing key falls to the last
				// branch and stores the key with a null value.
				if (!this.ContainsKey(key) && value != null)
				{
					this.Add(key, value);
				}
				else if(this.ContainsKey(key) && value == null)
				{
					this.Remove(key);
				}
				else
				{
					base[key] = value;
				}
			}
		}

		/// <summary>
		/// Gets the values saved under the key "OldSaved" in the session values.
		/// </summary>
		public static PageValueType PageValue
		{
			get
			{
				if (PageValueUtility.SessionValue["OldSaved"] == null)
				{
					PageValueUtility.SessionValue["OldSaved"] = new PageValueType();
				}
				return (PageValueType)PageValueUtility.SessionValue["OldSaved"];
			}
		}
	}
}
