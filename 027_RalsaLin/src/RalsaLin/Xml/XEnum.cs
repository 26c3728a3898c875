/*
 * Maps enum members to XML strings and back, using the XEnumAttribute values on each enum field.
 * The constructor builds both lookup tables once per enum type. Deserializing an unknown string
 * yields the fallback member, and serializing an unmapped value yields the fallback string.
 * Reading and writing the text itself is inherited from XSimpleTypeSerializer, which calls the
 * string overloads here.
 */
using System;
using System.Collections.Generic;
using System.Reflection;

namespace RalsaLin.Xml {
    internal sealed class XEnumSerializer<T> : XSimpleTypeSerializer<T> {
        /// <summary>
        /// Holds every XML spelling of every field; a spelling repeated anywhere makes
        /// Dictionary.Add throw ArgumentException, so construction fails.
        /// </summary>
        private readonly IDictionary<string, T> xmlToEnum = new Dictionary<string, T>(StringComparer.Ordinal);
        /// <summary>
        /// Only the first attribute ReflectionHelper yields per field lands here, so a field
        /// spelled both "a" and "b" reads both but always writes "a".
        /// </summary>
        private readonly IDictionary<T, string> enumToXml = new Dictionary<T, string>();

        internal XEnumSerializer() {
            foreach(FieldInfo field in ReflectionHelper.GetEnumFields(typeof(T))) {
                T enumValue=(T)field.GetValue(null);
                bool isFirst=true;
                foreach(XEnumAttribute attribute in ReflectionHelper.GetAttributes<XEnumAttribute>(field)) {
                    string xmlValue=attribute.Value;
                    xmlToEnum.Add(xmlValue, enumValue);
                    if(isFirst)
                        enumToXml.Add(enumValue, xmlValue);
                    // When several attributes are marked fallback, the last one processed wins;
                    // with none, the fallbacks stay default(T) and null.
                    if(attribute.IsFallback) {
                        fallbackEnumValue=enumValue;
                        fallbackXmlValue=attribute.Value;
                    }
                    isFirst=false;
                }
            }
        }

        private static XEnumSerializer<T> @default;

        /// <summary>
        /// Valid only when the shared XTypeSerializer&lt;T&gt;.Default is this class, that is, when
        /// T is an enum without XTypeAttribute; otherwise the cast throws InvalidCastException. The
        /// instance is cached after first use.
        /// </summary>
        public static new XEnumSerializer<T> Default {
            get {
                return @default??(@default=(XEnumSerializer<T>)XTypeSerializer<T>.Default);
            }
        }

        private readonly T fallbackEnumValue;

        public bool TryDeserialize(string value, out T outValue) {
            return xmlToEnum.TryGetValue(value, out outValue);
        }

        public T Deserialize(string value, T fallbackValue) {
            T outValue;
            if(!TryDeserialize(value, out outValue))
                outValue=fallbackValue;
            return outValue;
        }

        public override T Deserialize(string value) {
            return Deserialize(value, fallbackEnumValue);
        }

        private readonly string fallbackXmlValue;

        public bool TrySerialize(T value, out string outValue) {
            return enumToXml.TryGetValue(value, out outValue);
        }

        public string Serialize(T value, string fallbackValue) {
            string outValue;
            if(!TrySerialize(value, out outValue))
                outValue=fallbackValue;
            return outValue;
        }

        public override string Serialize(T value) {
            return Serialize(value, fallbackXmlValue);
        }
    }
}
