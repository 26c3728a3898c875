using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using Linq = System.Xml.Linq;

namespace RalsaLin.OpenXml.Xml
{
    /// <summary>
    /// An element of an XML part as the Open XML readers see it: names are local names, attributes
    /// are read by local name and converted on demand. It is built over the
    /// framework's System.Xml.Linq tree.
    /// </summary>
    internal sealed class XElement
    {
        private readonly Linq.XElement element;

        private XElement(Linq.XElement element, XElement parent)
        {
            this.element = element;
            Parent = parent;
        }

        /// <summary>The element the reader stands on, read whole (the reader moves past it).</summary>
        public XElement(XReader reader)
            : this(Linq.XElement.Parse(reader.ReadOuterXml(), Linq.LoadOptions.PreserveWhitespace), null)
        {
        }

        /// <summary>Reads the XML of a stream and hands its root element to the action.</summary>
        public static void Root(Stream stream, Action<XElement> action)
        {
            using (var reader = XmlReader.Create(stream, new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, CloseInput = false }))
                action(new XElement(Linq.XElement.Load(reader, Linq.LoadOptions.PreserveWhitespace), null));
        }

        /// <summary>Parses XML text and hands its root element to the action.</summary>
        public static void Root(string xml, Action<XElement> action)
        {
            action(new XElement(Linq.XElement.Parse(xml, Linq.LoadOptions.PreserveWhitespace), null));
        }

        public XElement Parent { get; }

        public string Name => element.Name.LocalName;

        public string Namespace => element.Name.NamespaceName;

        public string Prefix => element.GetPrefixOfNamespace(element.Name.Namespace);

        /// <summary>The child elements, in document order.</summary>
        public XEnumerable Elements => new XEnumerable(element.Elements().Select(e => new XElement(e, this)));

        public IEnumerable<XElement> GetElements(string name) => Elements.Where(e => e.Name == name);

        /// <summary>The child elements that the selector returns, those it skips left out, and in place of those it opens their own children (selected the same way).</summary>
        public IEnumerable<XElement> GetElements(Func<XElement, XEnumerableAction> selector)
        {
            foreach (XElement child in Elements)
            {
                switch (selector(child))
                {
                    case XEnumerableAction.Return:
                        yield return child;
                        break;
                    case XEnumerableAction.ReturnChildren:
                        foreach (XElement grandChild in child.GetElements(selector))
                            yield return grandChild;
                        break;
                }
            }
        }

        public IEnumerable<KeyValuePair<string, string>> Attributes =>
            element.Attributes().Where(a => !a.IsNamespaceDeclaration).Select(a => new KeyValuePair<string, string>(a.Name.LocalName, a.Value));

        /// <summary>The attribute's value by local name, or null.</summary>
        public string this[string attributeName] => GetAttribute(attributeName);

        public string GetAttribute(string attributeName) =>
            element.Attributes().FirstOrDefault(a => !a.IsNamespaceDeclaration && a.Name.LocalName == attributeName)?.Value;

        /// <summary>The attribute converted, or null when the element has none.</summary>
        public T? GetAttribute<T>(string attributeName) where T : struct
        {
            var value = GetAttribute(attributeName);
            return value == null ? (T?)null : Convert<T>(value);
        }

        /// <summary>
        /// The attribute read as a number in the given style (e.g. hexadecimal for list ids), or
        /// null when the element has none.
        /// </summary>
        public T? GetAttribute<T>(string attributeName, NumberStyles styles) where T : struct
        {
            var value = GetAttribute(attributeName);
            if (value == null)
                return null;
            var type = typeof(T);
            // A hexadecimal value takes all 32 bits, e.g. "FFFFFFFF" is -1.
            if (type == typeof(int))
                return (T)(object)((styles & NumberStyles.AllowHexSpecifier) != 0
                    ? unchecked((int)uint.Parse(value, styles, CultureInfo.InvariantCulture))
                    : int.Parse(value, styles, CultureInfo.InvariantCulture));
            if (type == typeof(long))
                return (T)(object)long.Parse(value, styles, CultureInfo.InvariantCulture);
            if (type == typeof(double))
                return (T)(object)double.Parse(value, styles, CultureInfo.InvariantCulture);
            return Convert<T>(value);
        }

        public bool TryGetAttribute<T>(string attributeName, out T value) where T : struct
        {
            T? result = GetAttribute<T>(attributeName);
            value = result.GetValueOrDefault();
            return result.HasValue;
        }

        public T GetAttribute<T>(string attributeName, T defaultValue)
        {
            var value = GetAttribute(attributeName);
            return value == null ? defaultValue : Convert<T>(value);
        }

        public bool HasAttribute(string attributeName) => GetAttribute(attributeName) != null;

        /// <summary>An on/off value as Open XML writes it; a missing attribute gives the default.</summary>
        public bool AttributeAsBoolean(string attributeName, bool defaultValue = false)
        {
            var value = GetAttribute(attributeName);
            return value == null ? defaultValue : ToBoolean(value);
        }

        public long AttributeAsLong(string attributeName, long defaultValue = 0)
        {
            var value = GetAttribute(attributeName);
            return value == null ? defaultValue : (long)Math.Round(double.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture));
        }

        public int AttributeAsInt(string attributeName, int defaultValue = 0)
        {
            var value = GetAttribute(attributeName);
            return value == null ? defaultValue : (int)Math.Round(double.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture));
        }

        /// <summary>The text content of the element.</summary>
        public string Content => element.Value;

        public string Value => element.Value;

        public int ContentAsInt() => int.Parse(element.Value.Trim(), CultureInfo.InvariantCulture);

        /// <summary>The element's outer XML.</summary>
        public string Xml => element.ToString(Linq.SaveOptions.DisableFormatting);

        /// <summary>The outer XML with namespace declarations and prefixes left out.</summary>
        public string XmlWithoutNamespaces
        {
            get
            {
                var copy = new Linq.XElement(element);
                foreach (var e in copy.DescendantsAndSelf())
                {
                    e.Name = e.Name.LocalName;
                    e.ReplaceAttributes(e.Attributes().Where(a => !a.IsNamespaceDeclaration).Select(a => new Linq.XAttribute(a.Name.LocalName, a.Value)).ToArray());
                }
                return copy.ToString(Linq.SaveOptions.DisableFormatting);
            }
        }

        public override string ToString() => Xml;

        internal static bool ToBoolean(string value)
        {
            switch (value.Trim())
            {
                case "1":
                case "true":
                case "on":
                case "t":
                    return true;
                default:
                    return false;
            }
        }

        private static T Convert<T>(string value)
        {
            if (value == null)
                return default(T);
            var type = Nullable.GetUnderlyingType(typeof(T)) ?? typeof(T);
            if (type == typeof(string))
                return (T)(object)value;
            if (type == typeof(bool))
                return (T)(object)ToBoolean(value);
            if (type.IsEnum)
                return (T)Enum.Parse(type, value, true);
            return (T)System.Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }
    }

    /// <summary>The child elements of an element, as the readers walk them.</summary>
    internal sealed class XEnumerable : IEnumerable<XElement>
    {
        private readonly IEnumerable<XElement> elements;

        public XEnumerable(IEnumerable<XElement> elements) => this.elements = elements;

        public XEnumerator GetEnumerator() => new XEnumerator(elements.GetEnumerator());

        IEnumerator<XElement> IEnumerable<XElement>.GetEnumerator() => GetEnumerator();

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    internal sealed class XEnumerator : IEnumerator<XElement>
    {
        private readonly IEnumerator<XElement> enumerator;

        public XEnumerator(IEnumerator<XElement> enumerator) => this.enumerator = enumerator;

        public XElement Current => enumerator.Current;

        object System.Collections.IEnumerator.Current => Current;

        public bool MoveNext() => enumerator.MoveNext();

        public void Reset() => enumerator.Reset();

        public void Dispose() => enumerator.Dispose();
    }
}
