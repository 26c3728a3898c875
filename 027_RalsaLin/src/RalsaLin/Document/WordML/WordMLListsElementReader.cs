/*
 * Reads the lists element of a WordML document into a WordMLListDefinitionsIn. Children are
 * handled in document order. Picture bullets go into listPicBullets, and each listDef becomes a
 * ListStyle kept in abstractLists under its listDefId. Each list element wraps one of those
 * abstract lists in a ListStyleInstance with per-level overrides and registers it under its ilfo
 * number. Lookups use dictionary indexers over what has been read so far, so picture bullets must
 * come before the levels that use them, and listDef elements must come before the list elements
 * that refer to them. The class also serves as the WordMLIDrawingReaderContext used while reading
 * bullet pictures.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

using RalsaLin.Document;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Document.WordML.Drawing;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLListsElementReader : WordMLIDrawingReaderContext
    {
        private readonly WordMLReadContext readContext;

        /// <summary>
        /// The result object. It is seeded with the document's NoNum style and receives level
        /// styles, list-style links and list instances as elements are read.
        /// </summary>
        private readonly WordMLListDefinitionsIn listDefinitions;
        /// <summary>
        /// Picture bullets keyed by listPicBulletId; a stored value is null when the pict did not
        /// yield a Picture.
        /// </summary>
        private readonly IDictionary<int, Picture> listPicBullets = new Dictionary<int, Picture>();
        /// <summary>
        /// Abstract lists keyed by listDefId, looked up by the ilst child of later list elements.
        /// </summary>
        private readonly IDictionary<long, ListStyle> abstractLists = new Dictionary<long, ListStyle>();

        private WordMLListsElementReader(WordMLReadContext readContext)
        {
            this.readContext = readContext;
            this.listDefinitions = new WordMLListDefinitionsIn(this.readContext.Document.Styles.NoNum);
        }

        // implementation of WordMLIDrawingReaderContext
        public DocumentModel Document
        {
            // These interface members forward to the shared read context, so bullet pictures are
            // parsed against the same document, VML shape type table and binary data as the rest
            // of the file.
            get
            {
                return readContext.Document;
            }
        }

        IDictionary<string, WordMLVmlShapeType> WordMLIDrawingReaderContext.VmlShapeTypes
        {
            get
            {
                return readContext.VmlShapeTypes;
            }
        }

        public IDictionary<string, byte[]> ShapeBinaryData
        {
            get
            {
                return readContext.ShapeBinaryData;
            }
        }
        //~implementation of WordMLIDrawingReaderContext

        public static WordMLListDefinitionsIn Read(WordMLReadContext readContext, XElement lists)
        {
            // A fresh reader is made for each call, so its dictionaries start empty and nothing
            // from an earlier lists element carries over.
            WordMLListsElementReader reader = new WordMLListsElementReader(readContext);
            reader.ReadNumberingDefinitions(lists);

            return reader.listDefinitions;
        }

        private void ReadNumberingDefinitions(XElement lists)
        {
            // Anything other than a lists element raises InvalidOperationException before any
            // child is read.
            if (lists.Name != "lists")
            {
                throw new InvalidOperationException(Messages.InvalidXmlElement("lists", lists.Name));
            }

            foreach (XElement numbering in lists.Elements)
            {
                // Unknown children are skipped. Because this runs in document order, listPicBullet
                // and listDef entries are visible only to elements that come after them.
                switch (numbering.Name)
                {
                    case "listPicBullet":
                        this.ReadPictureListSymbolDefinition(numbering);
                        break;
                    case "listDef":
                        this.ReadAbstractListDefinition(numbering);
                        break;
                    case "list":
                        this.ReadListDefinitionInstance(numbering);
                        break;
                }
            }
        }

        private void ReadAbstractListDefinition(XElement listDef)
        {
            // listDefId is required; Value on the nullable result throws InvalidOperationException
            // when the attribute is missing.
            long listDefId = listDef.GetAttribute<long>("listDefId").Value;
            ListStyle abstractList = new ListStyle();

            foreach (XElement listDefElement in listDef.Elements)
            {
                switch (listDefElement.Name)
                {
                    case "lsid":
                        // lsid and tmpl are parsed as hexadecimal, so val "0A1B" gives 2587.
                        abstractList.Identifier = listDefElement.GetAttribute<int>("val", NumberStyles.HexNumber);
                        break;
                    case "plt":
                        abstractList.ListType = WordMLConvert.ConvertToListStyleType(listDefElement["val"]);
                        break;
                    case "tmpl":
                        abstractList.TemplateCode = listDefElement.GetAttribute<int>("val", NumberStyles.HexNumber);
                        break;
                    case "name":
                        abstractList.ListName = listDefElement["val"];
                        break;
                    case "styleLink":
                        // styleLink sets the ListStyle's Name, while the separate name element
                        // sets ListName.
                        abstractList.Name = listDefElement["val"];
                        break;
                    case "listStyleLink":
                        // The link is not resolved here; the abstract list and the linked style
                        // name are handed to listDefinitions.
                        listDefinitions.AddListStyleLink(abstractList, listDefElement["val"]);
                        break;

                    case "lvl":
                        {
                            string pStyle;
                            string pPrStyle;
                            string rPrStyle;

                            KeyValuePair<int, ListLevelFormatData> lvlFormatData = this.ReadNumberingLevelDefinition(listDefElement, out pStyle, out pPrStyle, out rPrStyle);
                            // Levels are stored by their ilvl, so a repeated ilvl replaces the
                            // earlier level.
                            abstractList.lvl[lvlFormatData.Key] = lvlFormatData.Value;

                            // Style names are registered only when at least one of the three is
                            // non-empty. They are paired with the level format just stored at the
                            // same index.
                            if (!string.IsNullOrEmpty(pStyle) || !string.IsNullOrEmpty(pPrStyle) || !string.IsNullOrEmpty(rPrStyle))
                            {
                                listDefinitions.AddListLevelStyles(abstractList.ListLevelFormats[lvlFormatData.Key], pStyle, pPrStyle, rPrStyle);
                            }
                        }
                        break;
                }
            }
            // The list is attached to the document only after all its children are read. It is
            // then stored by id, and a repeated listDefId overwrites the earlier definition.
            abstractList.SetDocument(this.readContext.Document, false, false);
            abstractLists[listDefId] = abstractList;
        }

        private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinition(XElement lvl, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            // All three out parameters must be assigned before any return. They start as null and
            // stay null for a level that has no pStyle, pPr or rPr child.
            string setFalseStringToAvoidCompilerWarning = null;

            rPrStyle = setFalseStringToAvoidCompilerWarning;
            pPrStyle = setFalseStringToAvoidCompilerWarning;
            pStyle = setFalseStringToAvoidCompilerWarning;

            // ilvl is required and becomes the key of the returned pair; tplc is hexadecimal, and
            // tentative may be absent.
            int ilvl = lvl.GetAttribute<int>("ilvl").Value;
            ListLevelFormatData lvlData = new ListLevelFormatData();
            lvlData.Tplc = lvl.GetAttribute<int>("tplc", NumberStyles.HexNumber);
            lvlData.Tentative = lvl.GetAttribute<bool>("tentative");

            foreach (XElement lvlElement in lvl.Elements)
            {
                switch (lvlElement.Name)
                {
                    case "start":
                        lvlData.Start = lvlElement.GetAttribute<int>("val").Value;
                        break;
                    case "nfc":
                        lvlData.NumFmt = WordMLConvert.ToNumberStyle(lvlElement["val"]);
                        break;
                    case "lvlRestart":
                        lvlData.LvlRestart = lvlElement.GetAttribute<int>("val").Value;
                        break;
                    case "pStyle":
                        pStyle = lvlElement["val"];
                        break;
                    case "isLgl":
                        // An isLgl element without a val attribute counts as true.
                        lvlData.IsLgl = lvlElement.GetAttribute<bool>("val") ?? true;
                        break;
                    case "suff":
                        lvlData.Suff = WordMLConvert.ConvertToListTrailingCharacter(lvlElement["val"]);
                        break;
                    case "lvlText":
                        lvlData.LvlText = lvlElement["val"];
                        lvlData.LvlTextNull = lvlElement.GetAttribute<bool>("null");
                        break;
                    case "lvlPicBulletId":
                        // The bullet picture must already be in listPicBullets; the dictionary
                        // indexer throws KeyNotFoundException for an id that was not read earlier.
                        lvlData.LvlPicBullet = listPicBullets[lvlElement.GetAttribute<int>("val").Value];
                        break;
                    case "lvlJc":
                        lvlData.LvlJc = WordMLConvert.ToHorizontalAlignment(lvlElement["val"]);
                        break;
                    case "pPr":
                        // The paragraph and run property readers report any style named inside pPr
                        // or rPr through the out parameters, which the callers then register with
                        // listDefinitions.
                        lvlData.PPr = WordMLReaderHelper.ReadParagraphFormatData(lvlElement, out pPrStyle);
                        lvlData.PPr.Document = readContext.Document;
                        break;
                    case "rPr":
                        lvlData.RPr = WordMLReaderHelper.ReadCharacterFormatData(lvlElement, out rPrStyle, (CharacterFormatData)null);
                        lvlData.RPr.Document = readContext.Document;
                        break;
                }
            }
            // The level itself also gets the document, after its pPr and rPr received theirs.
            lvlData.Document = readContext.Document;

            return new KeyValuePair<int, ListLevelFormatData>(ilvl, lvlData);
        }

        private void ReadListDefinitionInstance(XElement list)
        {
            // ilfo is the number under which this instance is registered with listDefinitions.
            int listId = list.GetAttribute<int>("ilfo").Value;
            ListStyleInstance listOverride = null;

            foreach (XElement listElement in list.Elements)
            {
                switch (listElement.Name)
                {
                    case "lvlOverride":
                        {
                            string pStyle;
                            string pPrStyle;
                            string rPrStyle;
                            int lvl;
                            int? startOverride;

                            // listOverride is created by the ilst child, so this branch relies on
                            // ilst appearing before any lvlOverride in the same list element.
                            KeyValuePair<int, ListLevelFormatData> lvlFormatData = this.ReadNumberingLevelDefinitionOverride(listElement, out lvl, out startOverride, out pStyle, out pPrStyle, out rPrStyle);
                            ListLevelOverride levelOverride = new ListLevelOverride();
                            // The override is stored under the outer ilvl even when it carries
                            // only a start number.
                            listOverride.lvlOverride[lvl] = levelOverride;
                            levelOverride.startOverride = startOverride;
                            // A null Value means the lvlOverride had no lvl child, so only the
                            // start number is overridden.
                            if (lvlFormatData.Value != null)
                            {
                                levelOverride.lvl = lvlFormatData.Value;

                                if (!string.IsNullOrEmpty(pStyle) || !string.IsNullOrEmpty(pPrStyle) || !string.IsNullOrEmpty(rPrStyle))
                                {
                                    listDefinitions.AddListLevelStyles(listOverride.ListLevelFormats[lvl], pStyle, pPrStyle, rPrStyle);
                                }
                            }
                        }
                        break;
                    case "ilst":
                        // ilst names the listDefId of an abstract list read earlier; the indexer
                        // throws KeyNotFoundException if no such list was read.
                        long listDefinitionId = listElement.GetAttribute<long>("val").Value;

                        // A negative ilst ends reading at once, so no instance is registered for
                        // this ilfo.
                        if (listDefinitionId < 0)
                        {
                            return;
                        }
                        // reference to abstract list
                        listOverride = new ListStyleInstance(abstractLists[listDefinitionId]);
                        break;
                }
            }
            // Registers the instance under its ilfo, together with any overrides collected after
            // the ilst element.
            listDefinitions.SetList(listId, listOverride);
        }

        private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinitionOverride(XElement lvlOverride, out int ilvl, out int? startOverride, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            // The outer ilvl is required; Value throws InvalidOperationException if it is missing.
            int? ilvlNullable = lvlOverride.GetAttribute<int>("ilvl");
            ilvl = ilvlNullable.Value;
            startOverride = null;

            string setFalseStringToAvoidCompilerWarning = null;
            rPrStyle = setFalseStringToAvoidCompilerWarning;
            pPrStyle = setFalseStringToAvoidCompilerWarning;
            pStyle = setFalseStringToAvoidCompilerWarning;

            foreach (XElement lvlOverrideElement in lvlOverride.Elements)
            {
                switch (lvlOverrideElement.Name)
                {
                    case "startOverride":
                        // ilvlNullable is reused to hold the start value, so val "3" yields
                        // startOverride 3.
                        ilvlNullable = lvlOverrideElement.GetAttribute<int>("val");
                        startOverride = ilvlNullable.Value;
                        break;
                    case "lvl":
                        // Returning at the first lvl child ends the loop, so a startOverride
                        // placed after lvl is not read.
                        return this.ReadNumberingLevelDefinition(lvlOverrideElement, out pStyle, out pPrStyle, out rPrStyle);
                }
            }
            // With no lvl child, the default pair has key 0 and a null Value, which the caller
            // checks before using it.
            return new KeyValuePair<int, ListLevelFormatData>();
        }

        private void ReadPictureListSymbolDefinition(XElement numPicBullet)
        {
            // listPicBulletId is required and keys the picture for later lvlPicBulletId lookups.
            int pictureId = numPicBullet.GetAttribute<int>("listPicBulletId").Value;
            Inline image = null;

            foreach (XElement shapeElement in numPicBullet.Elements)
            {
                if (shapeElement.Name == "pict")
                {
                    // When several pict children occur, the last one read wins.
                    image = WordMLDrawingReader.ReadPict(shapeElement, this);
                }
            }

            // Stores null when no pict was found or the drawing read is not a Picture.
            listPicBullets[pictureId] = image as Picture;
        }

        // implementation of WordMLIDrawingReaderContext
        TextBox WordMLIDrawingReaderContext.ReadTextBoxBlocks(XElement textbox)
        {
            // Text boxes are not read in this context; any textbox met inside a bullet picture
            // yields null.
            return null;
        }
    }
}
