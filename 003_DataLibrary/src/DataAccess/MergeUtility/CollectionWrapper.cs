using System;
using System.Reflection;

namespace DataLibrary.DataAccess.MergeUtility
{
	#region CollectionWrapper

	/// <summary>
	/// Collection wrapper
	/// </summary>
	/// <typeparam name="T">The type of the items.</typeparam>
	public class CollectionWrapper<T>
	{
		private readonly Object m_ObjectToWrap;

		private PropertyInfo m_CountProp;
		private PropertyInfo m_ItemInt;
		private PropertyInfo m_ItemString;

		private CollectionWrapper(Object objectToWrap)
		{
			m_ObjectToWrap = objectToWrap;
		}

		/// <summary>
		/// Gets the item int.
		/// </summary>
		/// <value>The item int.</value>
		public PropertyInfo ItemInt
		{
			get
			{
				return m_ItemInt ?? (m_ItemInt = m_ObjectToWrap.GetType().GetProperty("Item", new Type[] { typeof(int) }));
			}
		}
		/// <summary>
		/// Gets the count prop.
		/// </summary>
		/// <value>The count prop.</value>
		public PropertyInfo CountProp
		{
			get
			{
				return m_CountProp ?? (m_CountProp = m_ObjectToWrap.GetType().GetProperty("Count", new Type[] { }));
			}
		}
		/// <summary>
		/// Gets the item string.
		/// </summary>
		/// <value>The item string.</value>
		public PropertyInfo ItemString
		{
			get { return m_ItemString ?? (m_ItemString = m_ObjectToWrap.GetType().GetProperty("Item", new Type[] { typeof(String) })); }
		}

		/// <summary>
		/// Gets or sets the <see cref="T"/> with the specified index.
		/// </summary>
		public T this[int index]
		{
			get
			{
				return (T)ItemInt.GetValue(m_ObjectToWrap, new object[] { index });
			}
			set
			{
				ItemInt.SetValue(m_ObjectToWrap, value, new object[] { index });
			}
		}
		/// <summary>
		/// Gets or sets the <see cref="T"/> with the specified index.
		/// </summary>
		public T this[string index]
		{
			get
			{
				return (T)ItemString.GetValue(m_ObjectToWrap, new object[] { index });
			}
			set
			{
				ItemString.SetValue(m_ObjectToWrap, value, new object[] { index });
			}
		}
		/// <summary>
		/// Gets the count.
		/// </summary>
		/// <value>The count.</value>
		public int Count
		{
			get
			{
				return (int)CountProp.GetValue(m_ObjectToWrap, new object[] { });
			}
		}

		/// <summary>
		/// Creates the specified object to wrap.
		/// </summary>
		/// <param name="objectToWrap">The object to wrap.</param>
		/// <returns>the collection wrapper</returns>
		public static CollectionWrapper<T> Create(Object objectToWrap)
		{
			if (objectToWrap == null)
			{
				return null;
			}
			return new CollectionWrapper<T>(objectToWrap);
		}
	}
	#endregion
}
