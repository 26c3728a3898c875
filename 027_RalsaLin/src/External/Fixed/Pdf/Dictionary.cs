/*
 * Stores string-keyed entries of any object type, where an entry under the empty-string key holds
 * raw stream bytes and marks the table as a stream. Every lookup goes through the indexer, which
 * returns null for a missing key. The plain typed getters cast that result directly, while the
 * OrNull getters test the type first. DictionaryEntry pairs a key with its value for enumeration,
 * the debugger view and display text.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Text;

namespace External.Fixed.Pdf
{
	/// <summary>Dictionary object is an associative table containing pairs of object, known as the dictionary's entries.</summary>
	[DebuggerDisplay("{ToString(),nq}")]
	sealed class Dictionary
	{
		#region Instance Methods

		#region Public

		/// <summary>
		/// Stream bytes live under the empty key, so this returns null when the dictionary has no
		/// stream.
		/// </summary>
		public byte[] GetStream() => (byte[])this[string.Empty];

		/// <summary>
		/// A missing key unboxes null and throws. A double value throws InvalidCastException
		/// instead of converting.
		/// </summary>
		public int GetInteger(string key) => (int)this[key];

		/// <summary>
		/// Only an int qualifies, so a double entry such as 2.5 yields null rather than a truncated
		/// value.
		/// </summary>
		public int? GetIntegerOrNull(string key) => this[key] is int ? (int)this[key] : (int?)null;

		public double? GetNumberOrNull(string key)
		{
			var value = this[key];
			// Both stored numeric kinds are accepted: an int 3 becomes 3.0, while a string "3"
			// gives null.
			if (value is int || value is double)
			{
				return Convert.ToDouble(value, CultureInfo.InvariantCulture);
			}
			return null;
		}

		public string GetString(string key) => (string)this[key];

		public Array GetArray(string key) => (Array)this[key];

		public Dictionary GetDictionary(string key) => (Dictionary)this[key];

		/// <summary>
		/// Yields a new entry for each pair, in the dictionary's own enumeration order.
		/// </summary>
		public IEnumerator<DictionaryEntry> GetEnumerator()
		{
			foreach (var entry in dictionary)
			{
				yield return new DictionaryEntry(entry.Key, entry.Value);
			}
		}

		/// <summary>
		/// A duplicate key throws ArgumentException, so each key can be added only once.
		/// </summary>
		public void Add(string key, object value) => dictionary.Add(key, value);

		/// <summary>
		/// Builds a short summary such as {Stream 'XObject' Subtype = 'Image' Length = 120}.
		/// Subtype takes precedence over S, and Length is shown only for streams.
		/// </summary>
		public override string ToString()
		{
			var builder = new StringBuilder();

			var isStream = dictionary.ContainsKey(string.Empty);

			builder.Append("{");
			builder.Append(isStream ? "Stream" : "Dictionary");

			object value;
			if (dictionary.TryGetValue("Type", out value) && value != null)
			{
				builder.AppendFormat(CultureInfo.InvariantCulture, @" '{0}'", value);
			}
			if (dictionary.TryGetValue("Subtype", out value) && value != null)
			{
				builder.AppendFormat(CultureInfo.InvariantCulture, @" Subtype = '{0}'", value);
			}
			else if (dictionary.TryGetValue("S", out value) && value != null)
			{
				builder.AppendFormat(CultureInfo.InvariantCulture, @" Subtype = '{0}'", value);
			}
			if (isStream && dictionary.TryGetValue("Length", out value) && value != null)
			{
				builder.AppendFormat(CultureInfo.InvariantCulture, @" Length = {0}", value);
			}

			builder.Append("}");

			return builder.ToString();
		}

		#endregion

		#endregion

		#region Instance Properties

		[DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
		DictionaryEntry[] DebugView
		{
			get
			{
				var result = new DictionaryEntry[dictionary.Count];

				var index = 0;
				foreach (var entry in dictionary)
				{
					result[index++] = new DictionaryEntry(entry.Key, entry.Value);
				}

				return result;
			}
		}

		public int Count => dictionary.Count;

		public object this[string key]
		{
			get
			{
				object result;
				// A missing key yields null instead of throwing, which the OrNull getters rely on.
				return dictionary.TryGetValue(key, out result) ? result : null;
			}
		}

		#endregion

		#region Instance Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] readonly Dictionary<string, object> dictionary = new Dictionary<string, object>();

		#endregion
	}

	[DebuggerDisplay("{ToString(),nq}")]
	struct DictionaryEntry
	{
		#region Instance Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] readonly string key;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] readonly object value;

		#endregion

		#region Instance Methods

		#region Constructors

		public DictionaryEntry(string key, object value)
		{
			this.key = key;
			this.value = value;
		}

		#endregion

		#region Methods

		public override string ToString()
		{
			// An empty key is the stream entry, so only the byte count is shown, e.g. "Stream
			// Length = 512"; the value must then be a byte array.
			if (string.IsNullOrEmpty(key))
			{
				return string.Format(CultureInfo.InvariantCulture, @"Stream Length = {0}", ((byte[])value).Length);
			}

			// String values are quoted, so Name = "Foo" reads differently from a numeric or object
			// value.
			if (value is string)
			{
				return string.Format(CultureInfo.InvariantCulture, @"{0} = ""{1}""", key, value);
			}

			return string.Format(CultureInfo.InvariantCulture, @"{0} = {1}", key, value);
		}

		#endregion

		#endregion

		#region Instance Properties

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public string Key => key;

		[DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
		public object Value => value;

		#endregion
	}
}
