/*
 * Writes the numbering part of a wordprocessing package. Write walks the document's top-level
 * blocks and registers every paragraph list in a NumberingDefinitionsOut, which fixes the ids. It
 * then saves the part and links it from the current part, but only if a real list was found. The
 * instance methods write picture bullets, abstract definitions and num instances in that order;
 * levels become lvl elements, and instances whose level array differs become lvlOverride elements.
 * The IDrawingWriterContext implementation serves picture bullets: it saves or links their images
 * and caches the relationship ids of linked files by path.
 */
using System;
using System.Collections.Generic;
using System.IO;
using External.Xml;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// Writes the part in the format of Part 1 of 2007 OOXML (http://www.ecma-international.org/publications/standards/Ecma-376.htm).
    /// </summary>
    internal sealed class NumberingPartWriter : IDrawingWriterContext
    {
        private readonly WriteContext writeContext;
        private readonly IList<KeyValuePair<string, Relationship>> rels; // for pictures
        private readonly NumberingDefinitionsOut numberingDefinitions;
        /// <summary>
        /// Caches relationship ids of linked pictures by link text, so a path already written
        /// reuses its id.
        /// </summary>
        private readonly IDictionary<string, string> pathToRid = new Dictionary<string, string>();

        public static void Write(WriteContext writeContext)
        {
            // A document without blocks produces no numbering part.
            if (writeContext.Document.BlockTable.Count == 0)
            {
                return;
            }

            var numberingDefinitions = new NumberingDefinitionsOut(
                new ListStyleInstance(new ListStyle(writeContext.Document.Styles), new ListLevelFormatData[0]));

            foreach (var block in writeContext.Document.BlockTable)
            {
                var par = block as Paragraph;
                // Only top-level paragraphs with a list style are collected; registering them
                // assigns their num and abstract ids before anything is written.
                if (par != null && par.ListStyle != null)
                {
                    numberingDefinitions.GetNumId(par.ListStyle);
                }
            }

            // If nothing beyond the empty instance was registered, neither the part nor its
            // relationship is written.
            if (numberingDefinitions.IsEmpty)
            {
                return;
            }

            writeContext.Package.Save(
                writeContext.Document.Source.GetPartUri(writeContext.Part),
                XMediaType.WordprocessingNumbering,
                (stream) => new NumberingPartWriter(writeContext, numberingDefinitions).WriteNumberingDefinitions(new XWriter(stream))
            );

            // The relationship type depends on whether the document has a notes configuration.
            writeContext.Part.SetRelationship(
                writeContext.Document.NotesConfiguration != null ? RelationshipPart.FootnotesAndEndnotes.Numbering : RelationshipPart.StyleAndNumbering.Numbering, 
                writeContext.Package.GetOfficeUri(writeContext.Document.Source.GetPartUri(writeContext.Part))
            );
        }

        private NumberingPartWriter(WriteContext writeContext, NumberingDefinitionsOut numberingDefinitions)
        {
            this.writeContext = writeContext;
            this.rels = writeContext.Document.Source.GetRelationships(writeContext.Part);
            this.numberingDefinitions = numberingDefinitions;
        }

        /// <summary>
        /// Picture bullets, abstract definitions and instances are written in that order, each in
        /// the enumeration order of its table.
        /// </summary>
        private void WriteNumberingDefinitions(XWriter writer)
        {
            if (writer.WriteStartElement(Namespaces.Wml, "numbering"))
            {
                PreservedOpenXml.WriteXmlNamespaceDefinitions(writer);

                foreach (var numPicBullet in this.numberingDefinitions.NumPicBullets)
                {
                    WritePictureNumberingSymbolDefinition(writer, numPicBullet.Value, numPicBullet.Key);
                }

                foreach (var abstractNum in this.numberingDefinitions.AbstractNums)
                {
                    WriteAbstractNumberingDefinition(writer, abstractNum.Value, abstractNum.Key);
                }

                foreach (var num in this.numberingDefinitions.Nums)
                {
                    WriteNumberingDefinitionInstance(writer, num.Value, num.Key);
                }

                writer.WriteEndElement();
            }
        }

        private void WritePictureNumberingSymbolDefinition(XWriter writer, int numPicBulletId, Picture numPicBullet)
        {
            // part 1, 17.9.20, p. 920
            if (writer.WriteStartElement(Namespaces.Wml, "numPicBullet"))
            {
                writer.WriteWmlAttributeString("numPicBulletId", XConvert.Format(numPicBulletId));

                // Without a relationship id, the numPicBullet element is written with only its id
                // and no picture markup.
                string rid = ((IDrawingWriterContext)this).SavePictureStream(numPicBullet);
                if (rid != null)
                {
                    if (writer.WriteStartElement(Namespaces.Wml, "pict"))
                    {
                        if (writer.WriteStartElement(Namespaces.Vml, "shape"))
                        {
                            if (writer.WriteStartElement(Namespaces.Vml, "imagedata"))
                            {
                                writer.WriteAttributeString(null, "id", Namespaces.Office2006Relationships, rid);
                                writer.WriteEndElement();
                            }
                            writer.WriteEndElement();
                        }
                        writer.WriteEndElement();
                    }
                }

                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// part 1, 17.9.1, p. 901
        /// </summary>
        private void WriteAbstractNumberingDefinition(XWriter writer, int abstractNumId, ListStyle abstractNum)
        {
            if (writer.WriteStartElement(Namespaces.Wml, "abstractNum"))
            {
                writer.WriteWmlAttributeString("abstractNumId", XConvert.Format(abstractNumId));

                // The name element is always written, unlike the optional default element below.
                writer.WriteWmlStartElement("name");
                writer.WriteWmlAttributeString("val", abstractNum.Name);
                writer.WriteEndElement();

                // ListStyleType is nullable; the default element appears only when it has a value.
                if (abstractNum.ListStyleType != null)
                {
                    writer.WriteWmlStartElement("default");
                    writer.WriteWmlAttributeString("val", ConvertFromListStyleType(abstractNum.ListStyleType));
                    writer.WriteEndElement();
                }

                // Level numbers are array positions, so the nine levels built by the reader are
                // written as ilvl 0 to 8.
                int ilvl = 0;
                foreach (var lvl in abstractNum.ListLevels)
                {
                    WriteNumberingLevelDefinition(writer, ilvl, lvl);
                    ilvl += 1;
                }

                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// start, numFmt, lvlText and lvlJc are always written; the other children appear only when
        /// the level has the matching data.
        /// </summary>
        private void WriteNumberingLevelDefinition(XWriter writer, int ilvl, ListLevelFormatData lvl)
        {
            // part 1, 17.9.6, p. 909
            if (writer.WriteStartElement(Namespaces.Wml, "lvl"))
            {
                writer.WriteWmlAttributeString("ilvl", XConvert.Format(ilvl));

                writer.WriteWmlStartElement("start");
                writer.WriteWmlAttributeString("val", XConvert.Format(lvl.StartAt));
                writer.WriteEndElement();

                writer.WriteWmlStartElement("numFmt");
                writer.WriteWmlAttributeString("val", ConvertFromNumberStyle(lvl.NumberStyle));
                writer.WriteEndElement();

                writer.WriteWmlStartElement("lvlText");
                writer.WriteWmlAttributeString("val", lvl.Heading);
                writer.WriteEndElement();

                if (lvl.PictureBullet != null)
                {
                    writer.WriteWmlStartElement("lvlPicBulletId");
                    // For levels of a registered abstract style, the bullet was added at
                    // registration and this returns its existing id; any other picture gets a new
                    // id.
                    writer.WriteWmlAttributeString("val", XConvert.Format(this.numberingDefinitions.GetNumPicBulletId(lvl.PictureBullet)));
                    writer.WriteEndElement();
                }

                // section 17.9.16, p. 918 legacy numbering for compatibility with word 5.1 and previous version
                if (lvl.NumberAlignment != NumberAlignment.Left)
                {
                    writer.WriteWmlStartElement("legacy");
                    writer.WriteWmlAttributeString("legacy", "1");
                    writer.WriteWmlAttributeString("legacySpace", "0");
                    writer.WriteWmlAttributeString("legacyIndent", "0");
                    writer.WriteEndElement();
                }

                writer.WriteWmlStartElement("lvlJc");
                writer.WriteWmlAttributeString("val", XConvert.Format(lvl.NumberAlignment));
                writer.WriteEndElement();

                // The pStyle entry comes from the level's ListStyle.
                if (lvl.ListStyle != null)
                {
                    writer.WriteWmlStartElement("pStyle");
                    writer.WriteWmlAttributeString("val", lvl.ListStyle.StyleId);
                    writer.WriteEndElement();
                }

                // Levels with a number style other than None get an empty pPr element.
                if (lvl.NumberStyle != NumberStyle.None)
                {
                    writer.WriteWmlStartElement("pPr");
                    writer.WriteEndElement();
                }

                if (lvl.TextStyle != null)
                {
                    writer.WriteWmlStartElement("rPr");
                    writer.WriteWmlStartElement("rStyle");
                    writer.WriteWmlAttributeString("val", lvl.TextStyle.StyleId);
                    writer.WriteEndElement();
                    writer.WriteEndElement();
                }

                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// part 1, 17.9.16, p. 917
        /// </summary>
        private void WriteNumberingDefinitionInstance(XWriter writer, int numId, ListStyleInstance num)
        {
            if (writer.WriteStartElement(Namespaces.Wml, "num"))
            {
                writer.WriteWmlAttributeString("numId", XConvert.Format(numId));

                // For instances registered through GetNumId, the abstract style already has an id.
                var abstractNumId = this.numberingDefinitions.GetAbstractNumId(num.ListStyle);
                writer.WriteWmlStartElement("abstractNumId");
                writer.WriteWmlAttributeString("val", XConvert.Format(abstractNumId));
                writer.WriteEndElement();

                // Overrides are written only when the instance holds a different level array from
                // its abstract style. Because a reader-made array is a full clone, every non-null
                // slot is then written: one changed level out of nine still yields nine
                // lvlOverride elements.
                if (num != null && num.ListLevels != num.ListStyle.ListLevels)
                {
                    // part 1, 17.9.8, p. 912
                    for (int ilvl = 0; ilvl < num.ListLevels.Length; ++ilvl)
                    {
                        var lvl = num.ListLevels[ilvl];
                        if (lvl != null)
                        {
                            // No startOverride element is written; a restart value travels as the
                            // start element of the full level definition.
                            WriteNumberingLevelDefinitionOverride(writer, ilvl, null, lvl);
                        }
                    }
                }

                writer.WriteEndElement();
            }
        }

        private void WriteNumberingLevelDefinitionOverride(XWriter writer, int ilvl, int? startOverride, ListLevelFormatData lvl)
        {
            // part 1, 17.9.8, p. 912
            if (writer.WriteStartElement(Namespaces.Wml, "lvlOverride"))
            {
                writer.WriteWmlAttributeString("ilvl", XConvert.Format(ilvl));

                if (startOverride != null)
                {
                    writer.WriteWmlStartElement("startOverride");
                    writer.WriteWmlAttributeString("val", XConvert.Format((int)startOverride));
                    writer.WriteEndElement();
                }

                if (lvl != null)
                {
                    WriteNumberingLevelDefinition(writer, ilvl, lvl);
                }

                writer.WriteEndElement();
            }
        }

        /// <summary>
        /// Null or unknown types return null.
        /// </summary>
        private static string ConvertFromListStyleType(ListStyleType? value)
        {
            switch (value)
            {
                case ListStyleType.Multilevel:
                    return "multilevel";
                case ListStyleType.HybridMultilevel:
                    return "hybridMultilevel";
                case ListStyleType.Multilevel309:
                    return "multilevel 309";
                default:
                    return null;
            }
        }

        public static string ConvertFromNumberStyle(NumberStyle value)
        {
            switch (value)
            {
                case NumberStyle.Bullet:
                    return "bullet";
                case NumberStyle.Chicago:
                    return "chicago";
                case NumberStyle.ChineseCounting:
                    return "chineseCounting";
                case NumberStyle.ChineseCountingThousand:
                    return "chineseCountingThousand";
                case NumberStyle.ChineseLegalSimplified:
                    return "chineseLegalSimplified";
                case NumberStyle.CircleNumDigit:
                    return "circleNumDigit";
                case NumberStyle.Custom:
                    return "custom";
                case NumberStyle.Decimal:
                    return "decimal";
                case NumberStyle.DecimalEnclosedCircle:
                    return "decimalEnclosedCircle";
                case NumberStyle.DecimalZero:
                    return "decimalZero";
                default:
                    // other number styles (including heteregeneous alphabets like Hebrew and Greek) are not supported
                    return "none";
            }
        }

        /// <summary>
        /// Null or unknown values return null.
        /// </summary>
        private static string ConvertFromListTrailingCharacter(ListTrailingCharacter? value)
        {
            // section 17.9.28, p. 923 Trailing Character for Numbering Level
            switch (value)
            {
                case ListTrailingCharacter.Nothing:
                    return "nothing";
                case ListTrailingCharacter.Space:
                    return "space";
                case ListTrailingCharacter.Tab:
                    return "tab";
                default:
                    return null;
            }
        }

        #region IDrawingWriterContext Member

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        IDictionary<string, string> IDrawingWriterContext.VmlShapeTypes
        {
            // No shape types are tracked for numbering.
            get { return null; }
        }

        /// <summary>
        /// Always 0; drawing ids are not allocated in this part.
        /// </summary>
        int IDrawingWriterContext.GetNextAvailableDrawingId()
        {
            // noop
            return 0;
        }

        string IDrawingWriterContext.SavePictureStream(Picture picture)
        {
            // A picture with neither content nor a non-empty link has nothing to save; the null
            // result leaves the bullet without picture markup.
            if (picture.Content == null &&
                (picture.LinkUri == null || String.IsNullOrEmpty(picture.LinkUri.ToString()))
            )
            {
                return null;
            }

            string rid = null;
            // Embedded content already among the document's resources makes this method return
            // null. Content not found there is saved as a new picture, and its relationship id is
            // returned.
            if (picture.Content != null)
            {
                // picture embedded in the original document
                if (!writeContext.Document.Resource.Contains(picture.Content))
                {
                    // picture created 
                    Picture fromBlipPicture = new Picture(
                        PictureFormat.Png,
                        PictureSource.Procedural
                    );

                    return RelationshipPart.SaveFreePicture(writeContext.Package, writeContext.Document.Source.GetPartUri(writeContext.Part), picture);
                }
            }
            else
            {
                // picture exist externally
                try
                {

                    // Linked pictures are looked up in the cache first; a miss raises
                    // KeyNotFoundException, and the handler below then saves the link.
                    rid = this.pathToRid[picture.LinkUri.ToString()];
                }
                catch (KeyNotFoundException e)
                {
                    // Saving a linked picture needs the document's OriginalOfExistingUri callback
                    // to map the link to an existing file; an empty answer throws
                    // ImageIsNotExistedException.
                    if (this.writeContext.Document.OriginalOfExistingUri != null)
                    {
                        string originalUri = this.writeContext.Document.OriginalOfExistingUri(
                            picture.LinkUri.ToString() // path of external image
                        );
                        if (string.IsNullOrEmpty(originalUri))
                        {
                            throw new ImageIsNotExistedException(string.Format("'{0}' is not existed. Set an URI of an existing in OriginalOfExistingUri of DocumentModel.", picture.LinkUri.ToString()), e);
                        }

                        // The save callback adds the image relationship and caches its id under
                        // the link, so the read right after finds it. If the callback never runs,
                        // that read fails and a KeyNotFoundException naming the link is thrown.
                        RelationshipPart.SaveExistingPicture(writeContext.Package, writeContext.Document.Source.GetPartUri(writeContext.Part), writeContext.Document.OriginalOfExistingUri(picture.LinkUri.ToString()), stream =>
                        {
                            rid = RelationshipPart.AddNewImageRelationship(writeContext.Package, writeContext.Part, stream, Path.GetExtension(picture.LinkUri.ToString()).Replace(".", ""), Path.GetFileNameWithoutExtension(picture.LinkUri.ToString()));
                            this.pathToRid.Add(picture.LinkUri.ToString(), rid);
                        });

                        try
                        {
                            rid = this.pathToRid[picture.LinkUri.ToString()];
                            return rid;
                        }
                        catch (KeyNotFoundException)
                        {
                            throw new KeyNotFoundException(string.Format("Unable to set relationship ID for external picture '{0}' to OpenXML file.", picture.LinkUri.ToString()), e);
                        }
                    }
                    // Without the callback, a linked picture that is not cached cannot be written.
                    throw new KeyNotFoundException(string.Format("OriginalOfExistingUri has not been set for external picture '{0}'. This is required in order to write OpenXML file.", picture.LinkUri.ToString()), e);
                }
            }

            return rid;
        }

        /// <summary>
        /// Text box content is not written in this part.
        /// </summary>
        void IDrawingWriterContext.WriteTextBoxContentBlocks(XWriter writer, BlockCollection textBoxBlocks)
        {
            // noop
        }

        #endregion
    }
}
