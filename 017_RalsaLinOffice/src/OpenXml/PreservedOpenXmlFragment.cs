/*
 * Stores raw XML strings by name so they can be written back verbatim, keyed optionally by an
 * arbitrary object. Assigning to an existing name appends rather than replaces. Readers can look
 * up one name, filter names by prefix, or emit entries through an XWriter.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.OpenXml
{
    internal sealed class PreservedOpenXmlFragment
    {
        public object Key { get; private set; }

        public IDictionary<string, PreservedExtList> PreservedExtensions { get; } = new Dictionary<string, PreservedExtList>();

        internal readonly Dictionary<string, string> elements = new Dictionary<string, string>();

        public PreservedOpenXmlFragment()
        {
        }

        public PreservedOpenXmlFragment(object key)
        {
            Key = key;
        }

        /// <summary>
        /// Only the raw-XML entries are counted; PreservedExtensions does not affect this.
        /// </summary>
        public bool IsEmpty
        {
            get { return elements.Count <= 0; }
        }

        public string this[string name]
        {
            get
            {
                string s;
                return elements.TryGetValue(name, out s) ? s : null;
            }
            // Assigning to a name that already exists concatenates. For example, setting "x" to
            // "<a/>" and then to "<b/>" stores "<a/><b/>". Assigning null to an existing name
            // leaves its text unchanged. A null name throws ArgumentNullException from the
            // dictionary.
            set
            {
                string old;
                if (elements.TryGetValue(name, out old))
                    elements[name] = old + value;
                else
                    elements.Add(name, value);
            }
        }

        public bool Remove(string name)
        {
            return elements.Remove(name);
        }

        /// <summary>
        /// Matching keys are returned with the prefix removed: with prefix "ext:", the key
        /// "ext:fill" comes back as "fill". The sequence is lazy, so changing entries while
        /// enumerating it throws InvalidOperationException.
        /// </summary>
        public IEnumerable<KeyValuePair<string, string>> GetWithPrefix(string prefix)
        {
            foreach (var kvp in elements)
            {
                if (kvp.Key != null && kvp.Key.StartsWith(prefix, StringComparison.Ordinal))
                {
                    yield return new KeyValuePair<string, string>(kvp.Key.Substring(prefix.Length), kvp.Value);
                }
            }
        }

        public bool HasWithPrefix(string prefix)
        {
            foreach (var element in elements)
            {
                if (element.Key != null && element.Key.StartsWith(prefix, StringComparison.Ordinal))
                {
                    return true;
                }
            }

            return false;
        }

        public void WriteRaw(XWriter writer, string name, string defaultXml)
        {
            // A stored entry wins over defaultXml. If both are null or empty, nothing is written.
            var xml = this[name] ?? defaultXml;
            if (string.IsNullOrEmpty(xml))
                return;
            writer.WriteRaw(xml);
        }

        public void WriteRaw(XWriter writer, string name)
        {
            WriteRaw(writer, name, null);
        }

        /// <summary>
        /// Names are written in the order given, and names with no stored entry are skipped.
        /// </summary>
        public void WriteRaw(XWriter writer, params string[] names)
        {
            foreach (var name in names)
                WriteRaw(writer, name);
        }

        public void WriteAllRaw(XWriter writer)
        {
            foreach (var xml in elements.Values)
                writer.WriteRaw(xml);
        }
    }
}
