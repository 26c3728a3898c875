/*
 * Base for serializers that convert through text: content is read and written through the string
 * serializer, and subclasses supply only the string conversions.
 */
namespace RalsaLin.Xml {
    internal abstract class XSimpleTypeSerializer<T> : XTypeSerializer<T> {
        public sealed override T Deserialize(XReader reader, bool node) {
            return Deserialize(reader.ReadContent<string>(node));
        }

        public sealed override void Serialize(XWriter writer, T value) {
            writer.WriteContent(Serialize(value));
        }

        public abstract T Deserialize(string value);
        public abstract string Serialize(T value);
    }
}
