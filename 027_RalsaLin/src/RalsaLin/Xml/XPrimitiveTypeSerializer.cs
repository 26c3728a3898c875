/*
 * Serializes types that XmlReader and XmlWriter handle natively. Once per T, it binds
 * open-instance delegates to XmlReader's ReadContentAs and ReadElementContentAs methods and to
 * XmlWriter.WriteValue. Reading a node consumes it and tells XReader to skip its next advance;
 * reading an attribute value does not.
 */
using System;
using System.Reflection;
using System.Xml;

namespace RalsaLin.Xml {
    internal sealed class XPrimitiveTypeSerializer<T> : XTypeSerializer<T> {
        private readonly Func<XmlReader, T> readContent;
        private readonly Func<XmlReader, T> readElementContent;
        private readonly Action<XmlWriter, T> writeValue;

        internal XPrimitiveTypeSerializer() {
            Type type=typeof(T);
            try {
                String typeName=GetTypeName(type);
                // Method names come from GetTypeName; for example, bool gives ReadContentAsBoolean
                // and string gives ReadContentAsString. A missing method makes CreateDelegate
                // throw, and that exception is rewrapped below.
                readContent=(Func<XmlReader, T>)Delegate.CreateDelegate(typeof(Func<XmlReader, T>), typeof(XmlReader).GetMethod("ReadContentAs"+typeName, Empty<Type>.Array));
                readElementContent=(Func<XmlReader, T>)Delegate.CreateDelegate(typeof(Func<XmlReader, T>), typeof(XmlReader).GetMethod("ReadElementContentAs"+typeName, Empty<Type>.Array));
                writeValue=(Action<XmlWriter, T>)Delegate.CreateDelegate(typeof(Action<XmlWriter, T>), typeof(XmlWriter).GetMethod("WriteValue", new[]{type}));
            } catch(Exception e) {
                // This runs during static initialization of XTypeSerializer<T>.Default, so callers
                // see the exception wrapped in TypeInitializationException.
                throw new InvalidOperationException(string.Format("Type '{0}' cannot be serialized to XML. See inner exception for more details. Use '{1}' on type to provide custom implementation.", type, typeof(XTypeAttribute)), e);
            }
        }

        private static XPrimitiveTypeSerializer<T> @default;
        public static new XPrimitiveTypeSerializer<T> Default {
            get {
                return @default??(@default=(XPrimitiveTypeSerializer<T>)XTypeSerializer<T>.Default);
            }
        }

        public override T Deserialize(XReader reader, bool node) {
            XmlReader xmlReader=reader.reader;
            T value;
            if(node) {
                // ReadElementContentAs reads an element through its end tag, and ReadContentAs
                // reads past the text, so both leave the reader already on the next node; skipping
                // the next Read keeps that node from being lost.
                value=xmlReader.NodeType==XmlNodeType.Element?readElementContent(xmlReader):readContent(xmlReader);
                reader.SkipNextRead();
            } else {
                value=readContent(xmlReader);
            }
            return value;
        }

        public override void Serialize(XWriter writer, T value) {
            writeValue(writer.writer, value);
        }

        private static MethodInfo GetMethodInfo(Type declaringType, string name, Type[] types) {
            MethodInfo method=declaringType.GetMethod(name, types);
            if(method==null)
                throw new InvalidOperationException(string.Format("Type '{0}' doesn't contain public method '{1}'.", declaringType, name));
            return method;
        }

        /// <summary>
        /// Matches XmlReader's short method names: int, long and float map to Int, Long and Float,
        /// and other types use their CLR name, such as Double or DateTime.
        /// </summary>
        private static string GetTypeName(Type type) {
            if(type==typeof(int))
                return "Int";
            else if(type==typeof(long))
                return "Long";
            else if(type==typeof(float))
                return "Float";
            else
                return type.Name;
        }
    }
}
