using System;
using System.Linq.Expressions;

namespace DataLibrary.Utility
{
    /// <summary>
    /// Class TypeExpansion.
    /// </summary>
    public static class TypeExpansion
    {
        /// <summary>
        /// Gets the default value.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns>T.</returns>
        public static T GetDefaultValue<T>()
        {
            // Builds and compiles an expression each call, so this is much slower than default(T).
            Expression<Func<T>> e = Expression.Lambda<Func<T>>(Expression.Default(typeof(T)));
            Func<T> f = e.Compile();
            return f();
        }

        /// <summary>
        /// Gets the default value.
        /// </summary>
        /// <param name="type">The type.</param>
        /// <returns>System.Object.</returns>
        /// <exception cref="System.ArgumentNullException">type</exception>
        /// <exception cref="ArgumentNullException"></exception>
        public static object GetDefaultValue(this Type type)
        {
            // The default is boxed to object, so value types come back as a boxed zero value and
            // reference types as null.
            if (type == null) throw new ArgumentNullException("type");
            // We want an Func<object> which returns the default.
            // Create that expression here.
            Expression<Func<object>> e = Expression.Lambda<Func<object>>(
                // Have to convert to object.
                Expression.Convert(
                    // The default value, always get what the *code* tells us.
                    Expression.Default(type), typeof(object)));
            // Compile and return the value.
            return e.Compile()();
        }
    }
}
