/*
 * Writes footnotes or endnotes: WriteNote emits one element per note with its type and id,
 * followed by its blocks, and WriteEnd queues writing the part's relationships for later.
 * Preserved relationships from reading are supplied to the base class by note type.
 */
using RalsaLin.Collections;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.OpenXml.Xml;
using System;
using System.IO.Packaging;

namespace RalsaLin.Document.OpenXml
{
    internal sealed class NoteWriterStrategy : BlockWriterStrategyBase
    {
        #region Fields

        private readonly string fileName;
        private readonly string elementName;
        private readonly NoteType noteType;

        #endregion

        #region Constructor

        /// <summary>
        /// Starts with a new empty relationship list and Int32.MaxValue passed to the base.
        /// </summary>
        public NoteWriterStrategy(WriteContext writeContext, NoteType noteType, string fileName, string elementName)
            : base(writeContext, new System.Collections.Generic.List<System.Collections.Generic.KeyValuePair<string, Document.OpenXml.Relationship>>(), Int32.MaxValue)
        {
            this.fileName = fileName;
            this.elementName = elementName;
            this.noteType = noteType;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Reads the first block; it counts as a separator only when it is a paragraph holding
        /// exactly one special character of type Separator or ContinuationSeparator, otherwise
        /// NoteMark is reported.
        /// </summary>
        private static bool IsSeparatorNote(Note item, out SpecialCharacterType specialChar)
        {
            Paragraph paragraph = null;
            SpecialCharacter specialCharacter = null;
            if ((paragraph = item.Blocks[0] as Paragraph) == null || paragraph.Inlines.Count != 1 || (specialCharacter = paragraph.Inlines[0] as SpecialCharacter) == null)
            {
                specialChar = SpecialCharacterType.NoteMark;
            }
            else
            {
                specialChar = specialCharacter.CharacterType;
            }
            return specialChar == SpecialCharacterType.Separator || specialChar == SpecialCharacterType.ContinuationSeparator;
        }

        public void WriteNote(XWriter writer, Note note, int id)
        {
            writer.WriteStartElement("w:" + elementName);
            // A stored type is written as it stands; without one a type is written only for
            // separator notes, so ordinary notes get no type attribute.
            if (!string.IsNullOrEmpty(note.Type))
            {
                writer.WriteAttribute("w:type", note.Type);
            }
            else
            {
                if (IsSeparatorNote(note, out SpecialCharacterType specialChar))
                {
                    if (specialChar == SpecialCharacterType.Separator)
                    {
                        writer.WriteAttribute("w:type", "separator");
                    }
                    else
                    {
                        writer.WriteAttribute("w:type", "continuationSeparator");
                    }
                }
            }
            writer.WriteAttribute("w:id", id);
            WriteBlocks(writer, note.Blocks, null);
            writer.WriteEndElement();
        }

        public void WriteEnd()
        {
            // Writing the relationships is deferred onto the postponed actions rather than done
            // now.
            PostponedActions.Push(new Action(() => WriteRels(fileName, null)));
        }

        /// <summary>
        /// Gives the footnote or endnote relationships kept during reading; null when the document
        /// tag holds no preservation data or for any other note type.
        /// </summary>
        protected override ReadOnlyDictionary<string, Document.OpenXml.Relationship> GetPreservedRels(BlockCollection blocks)
        {
            switch (noteType)
            {
                case NoteType.Footnote:
                    return (writeContext.Document.Tag as DocumentPreservationData)?.FootnoteRels;
                case NoteType.Endnote:
                    return (writeContext.Document.Tag as DocumentPreservationData)?.EndnoteRels;
                default:
                    return null;
            }
        }

        #endregion
    }
}
