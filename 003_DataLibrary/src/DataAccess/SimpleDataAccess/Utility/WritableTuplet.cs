/*
 * Defines mutable tuple classes of one to five items, each size deriving from the one before and
 * adding one item. Their text form joins the items with a separator in ToString; Parse splits on
 * that separator and converts each piece by its type. The separator lives in the web session under
 * "DuetSeparator", is shared by every size, and becomes ", " the first time it is read while
 * unset. Table uses the two-item form to pair a column name with its default value.
 */
using System;
using DataLibrary.DataAccess.Utility;

using DataLibrary.WebForms;

namespace DataLibrary.DataAccess.SimpleDataAccess.Utility
{
    [Serializable]
    [CLSCompliant(true)]
    public class WritableTuplet<TFirstType> : IWritableTuplet<TFirstType>
    {
        /// <summary>
        /// Reading it while the key is unset writes ", " into the session, so the first read has a
        /// side effect. Text made by ToString parses back only while the same separator is set.
        /// </summary>
        public static string Sepatator
        {
            get
            {
                if (HttpContext.Session["DuetSeparator"] == null)
                {
                    HttpContext.Session["DuetSeparator"] = ", ";
                }
                return (string)HttpContext.Session["DuetSeparator"];
            }
            set { HttpContext.Session["DuetSeparator"] = value; }
        }

        /// <summary>
        /// Leaves Item1 at its default; it is only for derived classes, whose own constructors
        /// assign the items.
        /// </summary>
        protected WritableTuplet()
        {
        }

        public WritableTuplet(TFirstType x)
        {
            Item1 = x;
        }

        public TFirstType Item1
        {
            get;
            set;
        }

        /// <summary>
        /// Wraps each element in its own one-item tuple in the same order; a null array throws
        /// NullReferenceException.
        /// </summary>
        public static WritableTuplet<TFirstType>[] CreateArrayFromFirstType(TFirstType[] x)
        {
            var returnValue = new WritableTuplet<TFirstType>[x.Length];
            for (int i = 0; i < x.Length; i++)
            {
                var firstValue = x[i];
                returnValue[i] = Create(firstValue);
            }

            return returnValue;
        }

        /// <summary>
        /// Inverse of CreateArrayFromFirstType: copies Item1 out of each tuple in order, and a null
        /// element throws.
        /// </summary>
        public static TFirstType[] CreateFirstTypeArrayFromDuetArray(WritableTuplet<TFirstType>[] x)
        {
            TFirstType[] returnValue = new TFirstType[x.Length];
            for (int i = 0; i < x.Length; i++)
            {
                TFirstType item1 = x[i].Item1;
                returnValue[i] = item1;
            }

            return returnValue;
        }

        public static WritableTuplet<TFirstType> Create(TFirstType x)
        {
            return new WritableTuplet<TFirstType>(x);
        }

        /// <summary>
        /// Converts one piece of text to T. A Type is found by name with Type.GetType, which gives
        /// null for an unknown name. A string goes through DbConvert.ToString, and an enum through
        /// Enum.Parse, which throws for an unknown name. Any other T uses a public Parse(string)
        /// found by reflection: InvokeParse&lt;int&gt;("42") invokes int.Parse and returns 42,
        /// while a parse error arrives wrapped in TargetInvocationException.
        /// </summary>
        internal static T InvokeParse<T>(string valueToParse)
        {
            if (typeof(T) == typeof(Type))
            {
                return (T)(object)Type.GetType(valueToParse);
            }

            if (typeof(T) == typeof(string))
            {
                return (T)(object)DbConvert.ToString(valueToParse);
            }

            if (typeof(T).IsSubclassOf(typeof(Enum)))
            {
                return (T)Enum.Parse(typeof(T), DbConvert.ToString(valueToParse));
            }

            // When T has no Parse(string), the null-conditional yields null. A reference or
            // nullable T, including object, then gets null, while a non-nullable value type makes
            // the unboxing cast throw NullReferenceException.
            return (T)typeof(T).GetMethod("Parse", new[] { typeof(string) })?.Invoke(null, new object[] { valueToParse });
        }

        /// <summary>
        /// A null Item1 gives an empty string.
        /// </summary>
        public override string ToString()
        {
            return Item1 == null ? "" : Item1.ToString();
        }

        /// <summary>
        /// Only the first piece is converted, so any text after the first separator is ignored; a
        /// null value throws.
        /// </summary>
        public static WritableTuplet<TFirstType> Parse(string value)
        {
            // Empty pieces are kept, so an empty item keeps its own slot.
            string[] values = value.Split(new[] { Sepatator }, StringSplitOptions.None);
            return new WritableTuplet<TFirstType>(InvokeParse<TFirstType>(values[0]));
        }
    }

    [Serializable]
    [CLSCompliant(true)]
    public class WritableTuplet<TFirstType, TSecondType> : WritableTuplet<TFirstType>, IWritableTuplet<TFirstType, TSecondType>
    {
        /// <summary>
        /// Uses the same session key as the base, so setting the separator through any size changes
        /// it for all of them.
        /// </summary>
        public static new string Sepatator
        {
            get
            {
                if (HttpContext.Session["DuetSeparator"] == null)
                {
                    HttpContext.Session["DuetSeparator"] = ", ";
                }
                return (string)HttpContext.Session["DuetSeparator"];
            }
            set { HttpContext.Session["DuetSeparator"] = value; }
        }

        protected WritableTuplet()
        {
        }

        public WritableTuplet(TFirstType x, TSecondType y)
        {
            Item1 = x;
            Item2 = y;
        }

        public TSecondType Item2
        {
            get;
            set;
        }

        /// <summary>
        /// Each tuple gets the element as Item1 and the default of TSecondType as Item2.
        /// </summary>
        public static new WritableTuplet<TFirstType, TSecondType>[] CreateArrayFromFirstType(
                                                                            TFirstType[] x)
        {
            var returnValue = new WritableTuplet<TFirstType, TSecondType>[x.Length];
            for (int i = 0; i < x.Length; i++)
            {
                var firstValue = x[i];
                // Both branches give the type's default: zeroed for a value type, null for a
                // reference type.
                TSecondType secondValue = typeof(TSecondType).IsValueType ? Activator.CreateInstance<TSecondType>() : default(TSecondType);
                returnValue[i] = Create(firstValue, secondValue);
            }

            return returnValue;
        }

        public static new TFirstType[] CreateFirstTypeArrayFromDuetArray(WritableTuplet<TFirstType, TSecondType>[] x)
        {
            TFirstType[] returnValue = new TFirstType[x.Length];
            for (int i = 0; i < x.Length; i++)
            {
                TFirstType item1 = x[i].Item1;
                returnValue[i] = item1;
            }

            return returnValue;
        }

        /// <summary>
        /// Copies Item2 out of each tuple in order; a null array or element throws.
        /// </summary>
        public static TSecondType[] CreateSecondTypeArrayFromDuetArray(WritableTuplet<TFirstType, TSecondType>[] x)
        {
            TSecondType[] returnValue = new TSecondType[x.Length];
            for (int i = 0; i < x.Length; i++)
            {
                TSecondType item2 = x[i].Item2;
                returnValue[i] = item2;
            }

            return returnValue;
        }

        public static WritableTuplet<TFirstType, TSecondType> Create(TFirstType x, TSecondType y)
        {
            return new WritableTuplet<TFirstType, TSecondType>(x, y);
        }

        /// <summary>
        /// Same conversion rules as the one-item version; Parse at this and every deeper size
        /// resolves to this copy.
        /// </summary>
        internal static new T InvokeParse<T>(string valueToParse)
        {
            if (typeof(T) == typeof(Type))
            {
                return (T)(object)Type.GetType(valueToParse);
            }

            if (typeof(T) == typeof(string))
            {
                return (T)(object)DbConvert.ToString(valueToParse);
            }

            if (typeof(T).IsSubclassOf(typeof(Enum)))
            {
                return (T)Enum.Parse(typeof(T), DbConvert.ToString(valueToParse));
            }

            return (T)typeof(T).GetMethod("Parse", new[] { typeof(string) })?.Invoke(null, new object[] { valueToParse });
        }

        /// <summary>
        /// With the default separator, Create("a", 5).ToString() gives "a, 5". A null item prints
        /// as empty text, so Create(null, 5) gives ", 5".
        /// </summary>
        public override string ToString()
        {
            return (Item1 == null ? "" : Item1.ToString()) + Sepatator + (Item2 == null ? "" : Item2.ToString());
        }

        /// <summary>
        /// Needs at least two pieces or values[1] throws IndexOutOfRangeException, and pieces past
        /// the second are ignored. For &lt;string, int&gt;, Parse("a, 5") splits into "a" and "5"
        /// and builds the pair from them. An item whose own text contains the separator splits into
        /// extra pieces and shifts every later item.
        /// </summary>
        public static new WritableTuplet<TFirstType, TSecondType> Parse(string value)
        {
            string[] values = value.Split(new[] { Sepatator }, StringSplitOptions.None);
            return new WritableTuplet<TFirstType, TSecondType>(InvokeParse<TFirstType>(values[0]),
                                                               InvokeParse<TSecondType>(values[1]));
        }
    }

    /// <summary>
    /// Inherits the separator and the converter from the two-item class and adds Item3.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class WritableTuplet<TFirstType, TSecondType, TThirdType> : WritableTuplet<TFirstType, TSecondType>
    {
        protected WritableTuplet()
        {
        }

        public WritableTuplet(TFirstType x, TSecondType y, TThirdType z)
        {
            Item1 = x;
            Item2 = y;
            Item3 = z;
        }

        public TThirdType Item3
        {
            get;
            set;
        }

        public static WritableTuplet<TFirstType, TSecondType, TThirdType> Create(TFirstType x, TSecondType y, TThirdType z)
        {
            return new WritableTuplet<TFirstType, TSecondType, TThirdType>(x, y, z);
        }

        /// <summary>
        /// Appends Item3 to the two-item text, so ("a", 5, "x") prints as "a, 5, x" with the
        /// default separator.
        /// </summary>
        public override string ToString()
        {
            return base.ToString() + Sepatator + (Item3 == null ? "" : Item3.ToString());
        }

        /// <summary>
        /// Needs at least three pieces; pieces past the third are ignored.
        /// </summary>
        public static new WritableTuplet<TFirstType, TSecondType, TThirdType> Parse(string value)
        {
            string[] values = value.Split(new[] { Sepatator }, StringSplitOptions.None);
            return new WritableTuplet<TFirstType, TSecondType, TThirdType>(InvokeParse<TFirstType>(values[0]),
                                                                           InvokeParse<TSecondType>(values[1]),
                                                                           InvokeParse<TThirdType>(values[2]));
        }
    }

    /// <summary>
    /// Adds Item4 on top of the three-item class.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType>
            : WritableTuplet<TFirstType, TSecondType, TThirdType>
    {
        protected WritableTuplet()
        {
        }

        public WritableTuplet(TFirstType a, TSecondType b, TThirdType c, TFourthType d)
        {
            Item1 = a;
            Item2 = b;
            Item3 = c;
            Item4 = d;
        }

        public TFourthType Item4
        {
            get;
            set;
        }

        public static new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType> Create(TFirstType a, TSecondType b, TThirdType c, TFourthType d)
        {
            return new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType>(a, b, c, d);
        }

        /// <summary>
        /// Appends Item4 to the three-item text, one separator before it.
        /// </summary>
        public override string ToString()
        {
            return base.ToString() + Sepatator + (Item4 == null ? "" : Item4.ToString());
        }

        /// <summary>
        /// Needs at least four pieces or values[3] throws IndexOutOfRangeException.
        /// </summary>
        public static new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType> Parse(string value)
        {
            string[] values = value.Split(new[] { Sepatator }, StringSplitOptions.None);
            return new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType>(InvokeParse<TFirstType>(values[0]),
                                                                                         InvokeParse<TSecondType>(values[1]),
                                                                                         InvokeParse<TThirdType>(values[2]),
                                                                                         InvokeParse<TFourthType>(values[3]));
        }
    }

    /// <summary>
    /// Adds a fifth item held in a private field, in place of the auto-property that the other
    /// sizes use.
    /// </summary>
    [Serializable]
    [CLSCompliant(true)]
    public class WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType, TFifthType>
            : WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType>
    {
        /// <summary>
        /// Set by the constructor and written by ToString, and read and set through the public
        /// Fifth property.
        /// </summary>
        private TFifthType Item5;

        protected WritableTuplet()
        {
        }

        public WritableTuplet(TFirstType a, TSecondType b, TThirdType c, TFourthType d, TFifthType e)
        {
            Item1 = a;
            Item2 = b;
            Item3 = c;
            Item4 = d;
            Item5 = e;
        }

        public TFifthType Fifth
        {
            get { return Item5; }
            set { Item5 = value; }
        }

        public static new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType, TFifthType>
            Create
            (TFirstType a, TSecondType b, TThirdType c, TFourthType d, TFifthType e)
        {
            return new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType, TFifthType>(a, b, c, d, e);
        }

        /// <summary>
        /// Each size appends its own item to its base's text, so five items 1 to 5 print as "1, 2,
        /// 3, 4, 5" with the default separator.
        /// </summary>
        public override string ToString()
        {
            return base.ToString() + Sepatator + (Item5 == null ? "" : Item5.ToString());
        }

        /// <summary>
        /// Needs at least five pieces, or the index throws.
        /// </summary>
        public static new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType, TFifthType> Parse(string value)
        {
            string[] values = value.Split(new[] { Sepatator }, StringSplitOptions.None);
            return new WritableTuplet<TFirstType, TSecondType, TThirdType, TFourthType, TFifthType>(InvokeParse<TFirstType>(values[0]),
                                                                                         InvokeParse<TSecondType>(values[1]),
                                                                                         InvokeParse<TThirdType>(values[2]),
                                                                                         InvokeParse<TFourthType>(values[3]),
                                                                                         InvokeParse<TFifthType>(values[4]));
        }
    }
}
