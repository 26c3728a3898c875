/*
 * Keeps raw XML strings by name so they can be written back verbatim through an XWriter. The
 * indexer appends to an existing entry instead of replacing it. GetWithPrefix and HasWithPrefix
 * select entries by an ordinal name prefix, and WriteRaw and WriteAllRaw emit the stored text. Key
 * and PreservedExtensions are only carried here and are never read.
 */
namespace RalsaLin.OpenXml {
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using RalsaLin.OpenXml.Xml;

	internal sealed class PreservedOpenXmlFragment {
		public object Key { get; private set; }
		public IDictionary<string, PreservedExtList> PreservedExtensions { get; } 
			= new Dictionary<string, PreservedExtList>();

		internal readonly Dictionary<string, string> elements = new Dictionary<string, string>();

		public PreservedOpenXmlFragment() {
		}

		public PreservedOpenXmlFragment(object key) {
			Key = key;
		}

		public bool IsEmpty {
			get {
				return elements.Count == 0;
			}
		}

		public string this[string name] {
			get {
				string xml;
				return elements.TryGetValue(name, out xml) ? xml : null;
			}

			set {
				string xml;
				// Setting a name twice concatenates: assigning <a/> and then <b/> leaves <a/><b/>.
				if (elements.TryGetValue(name, out xml))
					elements[name] = xml + value;
				else
					elements.Add(name, value);
			}
		}

		public bool Remove(string name) {
			if (!elements.Remove(name))
				return false;
			// Re-add the remaining entries so later additions go to the end of the write order.
			var rest = elements.ToList();
			elements.Clear();
			foreach (var pair in rest)
				elements.Add(pair.Key, pair.Value);
			return true;
		}

		public IEnumerable<KeyValuePair<string, string>> GetWithPrefix(string prefix) {
			foreach (var pair in elements)
				if (pair.Key != null && pair.Key.StartsWith(prefix, StringComparison.Ordinal))
					yield return new KeyValuePair<string, string>(pair.Key.Substring(prefix.Length), pair.Value);
		}

		public bool HasWithPrefix(string prefix) {
			return elements.Any(p => p.Key != null && p.Key.StartsWith(prefix, StringComparison.Ordinal));
		}

		public void WriteRaw(XWriter writer, string name, string defaultXml) {
			// Stored text wins over defaultXml, and a null or empty result writes nothing.
			string xml = this[name] ?? defaultXml;
			if (!string.IsNullOrEmpty(xml))
				writer.WriteRaw(xml);
		}

		public void WriteRaw(XWriter writer, string name) {
			WriteRaw(writer, name, null);
		}

		public void WriteRaw(XWriter writer, params string[] names) {
			foreach (var name in names)
				WriteRaw(writer, name);
		}

		public void WriteAllRaw(XWriter writer) {
			foreach (var raw in elements.Values)
				writer.WriteRaw(raw);
		}
	}
}
