/*
 * Holds raw XML fragments keyed by name, plus an optional caller-supplied Key, and writes them
 * back unchanged through XWriter.WriteRaw. Callers fill it via the indexer and test it with
 * IsEmpty or the prefix queries. A fragment is emitted with one of the WriteRaw overloads, which
 * can fall back to a default or to other names.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using External.Linq;
using External.Xml;

namespace External.OpenXml
{
    internal sealed class PreservedOpenXmlFragment
    {
        public PreservedOpenXmlFragment()
        {
        }

        public PreservedOpenXmlFragment(Object key)
        {
            this.Key = key;
        }

        private readonly Dictionary<string, string> elements =
            new Dictionary<string, string>();

        public Object Key { get; private set; }

        public bool IsEmpty
        {
            get { return !this.elements.Any(); }
        }

        public string this[string name]
        {
            get
            {
                if (name == null)
                {
                    throw new ArgumentNullException("name");
                }

                // Throws KeyNotFoundException when no fragment was stored under name, whereas the
                // setter adds or overwrites.
                return this.elements[name];
            }
            set
            {
                if (name == null)
                {
                    throw new ArgumentNullException("name");
                }

                this.elements[name] = value;
            }
        }

        public IEnumerable<KeyValuePair<string, string>> GetWithPrefix(string prefix)
        {
            foreach (var element in this.elements)
            {
                // Matches the bare prefix or the prefix followed by a colon, so "w" selects "w"
                // and "w:body" but not "wx:body".
                if (element.Key == prefix || element.Key.StartsWith(prefix + ":"))
                {
                    yield return element;
                }
            }
        }

        public bool HasWithPrefix(string prefix)
        {
            return this.elements.Keys.Any(
                name => name == prefix || name.StartsWith(prefix + ":"));
        }

        public void WriteRaw(XWriter writer, string name, string defaultXml)
        {
            string xml;
            // A null name, a missing entry or an empty stored string all fall back to defaultXml.
            if (name == null
                || !this.elements.TryGetValue(name, out xml)
                || string.IsNullOrEmpty(xml))
            {
                xml = defaultXml;
            }

            // If defaultXml is also null or empty, nothing is written.
            if (!string.IsNullOrEmpty(xml))
            {
                writer.WriteRaw(xml);
            }
        }

        public void WriteRaw(XWriter writer, string name)
        {
            this.WriteRaw(writer, name, null);
        }

        // names: fallback names in decreasing priority order
        public void WriteRaw(XWriter writer, params string[] names)
        {
            if (names == null)
            {
                return;
            }

            // Writes at most one fragment: the first name with a non-empty stored value wins and
            // the rest are ignored. If no name qualifies, nothing is written.
            foreach (var name in names)
            {
                string xml;
                if (name != null
                    && this.elements.TryGetValue(name, out xml)
                    && !string.IsNullOrEmpty(xml))
                {
                    writer.WriteRaw(xml);
                    return;
                }
            }
        }
    }
}
