/*
 * Reads one footnote or endnote part: the constructor loads the part's relationships, ReadNote
 * builds a Note from each note element, and ReadEnd stores relationships to unsupported parts so
 * they can be kept.
 */
using RalsaLin.Document.OpenXml.Preservation;
using System;
using System.Collections.Generic;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    internal class NoteReaderStrategy : BlockReaderStrategyBase
    {
        private readonly NoteType noteType;

        public NoteReaderStrategy(ReadContext readContext, NoteType noteType,  string fileName)
            : base(readContext, int.MaxValue)
        {
            this.noteType = noteType;
            readContext.ReadRels("/word/" + fileName, Relationships);
        }

        /// <summary>
        /// Relationships whose absolute target is not marked supported are stored in the
        /// preservation data, under footnotes or endnotes by note type.
        /// </summary>
        protected override void PreserveRels()
        {
            bool supported;
            DocumentPreservationData preservationData = (DocumentPreservationData)readContext.Document.Tag;
            foreach (KeyValuePair<string, Relationship> pair in Relationships)
            {
                if (!SupportedParts.TryGetValue(ReadContext.RelativeDocumentRelsToAbsolute(pair.Value), out supported) || !supported)
                {
                    if (noteType == NoteType.Footnote)
                    {
                        preservationData.AddFootnoteRelationship(pair.Key, pair.Value);
                    }
                    else
                    {
                        preservationData.AddEndnoteRelationship(pair.Key, pair.Value);
                    }
                }
            }
        }

        public Note ReadNote(XElement rootElement)
        {
            Note note = new Note(readContext.Document, noteType, false);
            // The type attribute is copied as it stands.
            note.Type = rootElement["type"];
            // Orphan inlines must be placed before EndBlockContent so they end up in this note's
            // blocks.
            BlockContext.BeginBlockContent(note.Blocks);
            ReadBlocks(rootElement, null, "sectPr", ReadSectionProperties);
            InlineContext.AddRemainingOrphanInlines();
            BlockContext.EndBlockContent();
            return note;
        }

        public void ReadEnd()
        {
            if (PreserveUnsupportedFeatures)
            {
                PreserveRels();
            }
        }
    }
}
