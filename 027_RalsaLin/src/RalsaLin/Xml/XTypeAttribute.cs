/*
 * Chooses and caches one serializer per type T through static initialization of
 * XTypeSerializer<T>.Default. An XTypeAttribute on T wins first; enums then get the
 * attribute-driven enum serializer; uint, ulong and DateTimeOffset get dedicated serializers; and
 * every other type binds to XmlReader/XmlWriter methods. The non-generic XTypeSerializer forwards
 * calls to that cached instance.
 */
using System;

namespace RalsaLin.Xml {
    [AttributeUsage(AttributeTargets.Class|AttributeTargets.Struct|AttributeTargets.Enum, AllowMultiple=false, Inherited=false)]
    internal sealed class XTypeAttribute : Attribute {
        public Type Serializer { get; }

        public XTypeAttribute(Type serializer) {
            if(serializer==null)
                throw new ArgumentNullException(nameof(serializer));
            if(serializer.GetConstructor(Empty<Type>.Array)==null)
                throw new ArgumentException(string.Format("Type '{0}' does not have default public constructor.", serializer), nameof(serializer));
            // Only a direct subclass of a closed XTypeSerializer<> passes; a class deriving
            // through XSimpleTypeSerializer<T> has that class as its base and is rejected.
            if(serializer.BaseType==null||!serializer.BaseType.IsGenericType||serializer.BaseType.GetGenericTypeDefinition()!=typeof(XTypeSerializer<>))
                throw new ArgumentException(string.Format("Type '{0}' does not inherit from '{1}'.", serializer, typeof(XTypeSerializer<>)), nameof(serializer));
            Serializer=serializer;
        }
    }

    internal static class XTypeSerializer {
        public static T Deserialize<T>(XReader reader, bool node) {
            return XTypeSerializer<T>.Default.Deserialize(reader, node);
        }

        public static void Serialize<T>(XWriter writer, T value) {
            XTypeSerializer<T>.Default.Serialize(writer, value);
        }
    }

    internal abstract class XTypeSerializer<T> {
        /// <summary>
        /// Runs once per closed T; an exception from CreateDefault surfaces as
        /// TypeInitializationException on this and every later use of that T.
        /// </summary>
        public static readonly XTypeSerializer<T> Default=CreateDefault();

        private static XTypeSerializer<T> CreateDefault() {
            Type type=typeof(T);
            XTypeAttribute attribute=(XTypeAttribute)Attribute.GetCustomAttribute(type, typeof(XTypeAttribute));
            // The cast requires the attribute's serializer to be an XTypeSerializer<T> for this
            // exact T; any other type throws InvalidCastException.
            if(attribute!=null)
                return (XTypeSerializer<T>)Activator.CreateInstance(attribute.Serializer);
            else if(type.IsEnum)
                return CreateEnumSerializer();
            object result=CreatePrimitiveSerializer(type);
            if(result!=null)
                return (XTypeSerializer<T>)result;
            else
                return CreatePrimitiveSerializer();
        }

        private static XTypeSerializer<T> CreateEnumSerializer() {
            return new XEnumSerializer<T>();
        }

        private static XTypeSerializer<T> CreatePrimitiveSerializer() {
            return new XPrimitiveTypeSerializer<T>();
        }

        /// <summary>
        /// These types convert through strings instead of XmlReader's typed methods; every other
        /// type returns null.
        /// </summary>
        private static object CreatePrimitiveSerializer(Type type) {
            if(type==typeof(uint))
                return new XUInt32Serializer();
            if(type==typeof(ulong))
                return new XUInt64Serializer();
            if(type==typeof(DateTimeOffset))
                return new XDateTimeOffsetSerializer();
            return null;
        }

        public abstract T Deserialize(XReader reader, bool node);
        public abstract void Serialize(XWriter writer, T value);
    }
}
