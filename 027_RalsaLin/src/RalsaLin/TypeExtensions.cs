/*
 * Reads custom attributes from a field declared directly on a type, found by name, returning
 * either the single matching attribute or all of them cast to the requested type.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin
{
    internal static class TypeExtensions
    {
        /// <summary>
        /// DeclaredOnly skips fields inherited from base types; Attribute.GetCustomAttribute
        /// returns null when the field has no such attribute and throws when it has more than one.
        /// </summary>
        public static TAttribute GetDeclaredFieldCustomAttribute<TAttribute>(this Type type, string name)
            where TAttribute : Attribute =>
            (TAttribute)Attribute.GetCustomAttribute(
                type.GetField(
                    name,
                    System.Reflection.BindingFlags.Public |
                    System.Reflection.BindingFlags.Static |
                    System.Reflection.BindingFlags.Instance |
                    System.Reflection.BindingFlags.DeclaredOnly),
                typeof(TAttribute));

        /// <summary>
        /// Returns every matching attribute, which suits attributes declared with AllowMultiple
        /// such as XEnumAttribute.
        /// </summary>
        public static IEnumerable<TAttribute> GetDeclaredFieldCustomAttributes<TAttribute>(this Type type, string name)
            where TAttribute : Attribute =>
            Attribute.GetCustomAttributes(
                type.GetField(
                    name,
                    System.Reflection.BindingFlags.Public |
                    System.Reflection.BindingFlags.Static |
                    System.Reflection.BindingFlags.Instance |
                    System.Reflection.BindingFlags.DeclaredOnly),
                typeof(TAttribute))
                .Cast<TAttribute>();
    }
}
