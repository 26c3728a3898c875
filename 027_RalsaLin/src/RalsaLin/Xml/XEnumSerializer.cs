/*
 * Entry points that serialize and deserialize enum values as XML strings, each forwarding to the
 * XEnumSerializer<T>.Default instance for its type, next to a field attribute holding an XML value
 * and a fallback flag.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Xml
{
    /// <summary>
    /// Any number may be placed on one enum field, so a field can carry several Value strings;
    /// IsFallback is set by name where the attribute is applied.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field, AllowMultiple = true)]
    internal sealed class XEnumAttribute : Attribute
    {
        public string Value { get; }

        public bool IsFallback { get; set; }

        public XEnumAttribute(string value) => this.Value = value;
    }

    internal static class XEnumSerializer
    {
        public static bool TryDeserialize<T>(string xmlValue, out T enumValue) =>
            XEnumSerializer<T>.Default.TryDeserialize(xmlValue, out enumValue);

        public static T Deserialize<T>(string xmlValue, T fallbackValue) =>
            XEnumSerializer<T>.Default.Deserialize(xmlValue, fallbackValue);

        public static T Deserialize<T>(string xmlValue) =>
            XEnumSerializer<T>.Default.Deserialize(xmlValue);

        public static bool TrySerialize<T>(T enumValue, out string xmlValue) => XEnumSerializer<T>.Default.TrySerialize(enumValue, out xmlValue);

        public static string Serialize<T>(T enumValue, string fallbackValue) => XEnumSerializer<T>.Default.Serialize(enumValue, fallbackValue);

        public static string Serialize<T>(T enumValue) => XEnumSerializer<T>.Default.Serialize(enumValue);
    }
}
