/*
 * Keeps a list of glossary entries that can be looked up by name, and adds placeholder entries
 * that carry the given text and are marked dirty.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.OpenXml;

namespace RalsaLin.Document
{
	internal class GlossaryDocument
	{
		public IList<GlossaryEntry> Entries { get; } = new List<GlossaryEntry>();
		private static readonly Random random = new Random();

		internal PreservedOpenXmlFragment PreservedOpenXmlFragment { get; set; }


		/// <summary>
		/// Returns the first entry whose name matches exactly, or null when none does.
		/// </summary>
		public GlossaryEntry this[string entryName] => Entries.FirstOrDefault(entry => entry.Name == entryName);


		internal GlossaryEntry AddPlaceholderEntry(string text)
		{
			// The name is the prefix followed by a random non-negative int from the shared
			// generator.
			GlossaryEntry entry = new GlossaryEntry
			{
				Text = text,
				Name = "Placeholder_-" + random.Next(),
				IsDirty = true
			};
			Entries.Add(entry);
			return entry;
		}
	}



	internal class GlossaryEntry
	{
		public string Name { get; set; }

		public string RawDocPartPr { get; set; }

		public string RawDocPartBody { get; set; }

		public string RawRunProperties { get; set; }


		public string Text { get; set; }

		public bool IsDirty { get; set; }

	}
}
