/*
 * Holds a document's glossary entries with lookup by name, which returns the first entry with that
 * name or null. AddPlaceholderEntry names each new entry from a shared Random, marks it dirty and
 * appends it.
 */
using RalsaLin.Office.OpenXml.GlossaryDocument;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Office.Document
{
    class GlossaryDocument
    {
        internal OpenXml.PreservedOpenXmlFragment PreservedOpenXmlFragment { get; set; }

        public IList<GlossaryEntry> Entries { get; } = new List<GlossaryEntry>();

        public GlossaryEntry this[string entryName] => Entries.FirstOrDefault(entry => entry.Name == entryName);

        static Random random = new Random();
        internal GlossaryEntry AddPlaceholderEntry(string text)
        {
            var entry = new GlossaryEntry() { Text = text, Name = $"Placeholder_-{random.Next()}", IsDirty = true };
            Entries.Add(entry);
            return entry;
        }
    }
}
