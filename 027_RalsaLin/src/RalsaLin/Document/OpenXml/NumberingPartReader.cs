/*
 * Reads the numbering part into a NumberingDefinitionsIn. Read first loads the part's
 * relationships into the reader, so drawings inside picture bullets can resolve relationship ids.
 * It then walks the root's children in document order: picture bullets, abstract definitions and
 * num instances. Levels look up picture bullets by id and num instances look up abstract
 * definitions by id, so those definitions are used only if they appear earlier. An unknown bullet
 * id throws, while an unknown abstract id gets a shared fallback list style. Style ids are handed
 * to the definitions object for resolution later. The reader also serves as the drawing reader's
 * context by forwarding to ReadContext.
 */
namespace RalsaLin.Document.OpenXml
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using RalsaLin.OpenXml.Xml;
    using Drawing;
    using RalsaLin.Document.OpenXml.Preservation;
    using RalsaLin.Document.StyleImplementation;
    using RalsaLin.Document;

    internal sealed class NumberingPartReader : IDrawingReaderContext
    {
        private readonly ReadContext readContext;
        private readonly NumberingDefinitionsIn numberingDefinitions;

        /// <summary>
        /// The file's own ids map only within this part. They are used to link levels to bullets
        /// and num instances to abstract definitions while reading.
        /// </summary>
        private readonly IDictionary<Int32, Picture> numPicBullets = new Dictionary<Int32, Picture>();
        private readonly IDictionary<Int64, ListStyle> abstractNums = new Dictionary<Int64, ListStyle>();
        /// <summary>
        /// Created on the first num instance that references an unknown abstract id and shared by
        /// every later such instance.
        /// </summary>
        private ListStyle missingAbstractNum = null;

        private NumberingPartReader(ReadContext readContext)
        {
            this.readContext = readContext;
            this.numberingDefinitions = new NumberingDefinitionsIn(this.readContext.Document.Styles.NoNum);
            this.Relationships = new Dictionary<string, Relationship>();
        }

        /// <summary>
        /// Filled from the part's relationships before parsing starts, then used when charts and
        /// pictures are read from it.
        /// </summary>
        public System.Collections.Generic.IDictionary<string, Relationship> Relationships { get; private set; }

        Chart IDrawingReaderContext.ReadExcelChart(string rid)
        {
            return this.readContext.ReadChart(rid, this.Relationships);
        }

        /// <summary>
        /// If the callback does not run, numberingDefinitions stays null. An object holding only
        /// the id-0 no-numbering entry is then returned, so callers never get null.
        /// </summary>
        public static NumberingDefinitionsIn Read(ReadContext readContext)
        {
            NumberingDefinitionsIn numberingDefinitions = null;
            readContext.ReadStreamAndMarkAsSupported("/word/numbering.xml", stream =>
            {
                var reader = new NumberingPartReader(readContext);
                readContext.ReadRels("/word/numbering.xml", reader.Relationships);
                XElement.Root(stream, x => reader.ReadNumberingDefinitions(x));

                numberingDefinitions = reader.numberingDefinitions;
            });

            return numberingDefinitions ?? new NumberingDefinitionsIn(readContext.Document.Styles.NoNum);
        }

        /// <summary>
        /// Throws when the root is not numbering. Unknown children are ignored, and children are
        /// handled strictly in file order.
        /// </summary>
        private void ReadNumberingDefinitions(XElement numbering)
        {
            if (numbering.Name != "numbering")
            {
                throw new InvalidOperationException(Messages.InvalidXmlElement("numbering", numbering.Name));
            }

            foreach (XElement child in numbering.Elements)
            {
                switch (child.Name)
                {
                    case "numPicBullet":
                        this.ReadPictureNumberingSymbolDefinition(child);
                        break;
                    case "abstractNum":
                        this.ReadAbstractNumberingDefinition(child);
                        break;
                    case "num":
                        this.ReadNumberingDefinitionInstance(child);
                        break;
                }
            }
        }

        /// <summary>
        /// A missing numPicBulletId makes Value throw. When there are several drawing or pict
        /// children, the last one wins. When there are none, or the result is not a Picture, null
        /// is stored under the id.
        /// </summary>
        private void ReadPictureNumberingSymbolDefinition(XElement numPicBullet)
        {
            Int32 numPicBulletId = numPicBullet.GetAttribute<Int32>("numPicBulletId").Value;
            Inline inline = null;

            foreach (XElement child in numPicBullet.Elements)
            {
                switch (child.Name)
                {
                    case "drawing":
                        inline = DrawingReader.ReadDrawing(child, this);
                        break;
                    case "pict":
                        inline = DrawingReader.ReadPict(child, this);
                        break;
                }
            }

            this.numPicBullets[numPicBulletId] = inline as Picture;
        }

        /// <summary>
        /// Builds a ListStyle from the element's children and stores it by abstract id. A duplicate
        /// id overwrites the earlier entry. The numStyleLink is only recorded here, because the
        /// target style is resolved later by SetStyles.
        /// </summary>
        private void ReadAbstractNumberingDefinition(XElement abstractNum)
        {
            Int64 abstractNumId = abstractNum.GetAttribute<Int64>("abstractNumId").Value;
            var listStyle = new ListStyle();
            foreach (XElement child in abstractNum.Elements)
            {
                switch (child.Name)
                {
                    case "nsid":
                        // nsid and tmpl are parsed as hexadecimal.
                        listStyle.Identifier = child.GetAttribute<Int32>("val", NumberStyles.HexNumber);
                        break;
                    case "multiLevelType":
                        listStyle.ListType = ConvertToListStyleType(child["val"]);
                        break;
                    case "tmpl":
                        listStyle.TemplateCode = child.GetAttribute<Int32>("val", NumberStyles.HexNumber);
                        break;
                    case "name":
                        listStyle.ListName = child["val"];
                        break;
                    case "styleLink":
                        listStyle.Name = child["val"];
                        break;
                    case "numStyleLink":
                        this.numberingDefinitions.AddNumStyleLink(listStyle, child["val"]);
                        break;
                    case "lvl":
                        string pStyle;
                        string pPrStyle;
                        string rPrStyle;
                        var lvl = this.ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
                        // The level is stored at the index given by its ilvl. Its style ids are
                        // registered only when at least one of the three is non-empty.
                        listStyle.lvl[lvl.Key] = lvl.Value;
                        if (!String.IsNullOrEmpty(pStyle) || !String.IsNullOrEmpty(pPrStyle) || !String.IsNullOrEmpty(rPrStyle))
                        {
                            this.numberingDefinitions.AddListLevelStyles(listStyle.ListLevelFormats[lvl.Key], pStyle, pPrStyle, rPrStyle);
                        }

                        break;
                }
            }

            // Runs after all children have been read, so the style joins the document with its
            // full set of levels.
            listStyle.SetDocument(this.readContext.Document, false, false);
            this.abstractNums[abstractNumId] = listStyle;
        }

        /// <summary>
        /// Returns the ilvl together with the parsed level data. The three style outputs stay null
        /// unless a pStyle, pPr or rPr child supplies them.
        /// </summary>
        private KeyValuePair<Int32, ListLevelFormatData> ReadNumberingLevelDefinition(XElement lvl, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            pStyle = null;
            pPrStyle = null;
            rPrStyle = null;

            int ilvl = lvl.GetAttribute<Int32>("ilvl").Value;
            var data = new ListLevelFormatData();
            // tplc is read as hexadecimal.
            data.Tplc = lvl.GetAttribute<Int32>("tplc", NumberStyles.HexNumber);
            data.Tentative = lvl.GetAttribute<Boolean>("tentative");

            foreach (XElement child in lvl.Elements)
            {
                switch (child.Name)
                {
                    case "start":
                        data.Start = child.GetAttribute<Int32>("val").Value;
                        break;
                    case "numFmt":
                        var numFmtVal = child["val"];
                        // A custom format is not interpreted: its raw XML is preserved and
                        // NumFmtVal, NumFmt and NumFmtFormat are left unset.
                        if (numFmtVal == "custom")
                        {
                            this.PreserveListLevelData(data, child.Xml);
                        }
                        else
                        {
                            data.NumFmtVal = numFmtVal;
                            data.NumFmt = ConvertToNumberStyle(data.NumFmtVal);
                            data.NumFmtFormat = child["format"];
                        }

                        break;
                    case "lvlRestart":
                        data.LvlRestart = child.GetAttribute<Int32>("val").Value;
                        break;
                    case "pStyle":
                        pStyle = child["val"];
                        break;
                    case "isLgl":
                        // An isLgl element without a val attribute counts as true.
                        data.IsLgl = child.GetAttribute<Boolean>("val") ?? true;
                        break;
                    case "suff":
                        data.Suff = ConvertToListTrailingCharacter(child["val"]);
                        break;
                    case "lvlText":
                        data.LvlText = child["val"];
                        data.LvlTextNull = child.GetAttribute<Boolean>("null");
                        break;
                    case "lvlPicBulletId":
                        // Throws KeyNotFoundException when no picture bullet with this id appeared
                        // earlier in the part.
                        data.LvlPicBullet = this.numPicBullets[child.GetAttribute<Int32>("val").Value];
                        break;
                    case "lvlJc":
                        data.LvlJc = OpenXmlConvert.ToHorizontalAlignment(child["val"]);
                        break;
                    case "pPr":
                        // Besides the format data, the pPr reader outputs the paragraph style id
                        // it finds.
                        data.PPr = OpenXmlReaderHelper.ReadParagraphFormatData(child, this.readContext.Theme, out pPrStyle);
                        data.PPr.Document = this.readContext.Document;
                        break;
                    case "rPr":
                        OpenXmlReaderHelper.CharacterFormatChange unused;
                        data.RPr = OpenXmlReaderHelper.ReadCharacterFormatData(child, this.readContext.Theme, out rPrStyle, out unused, null);
                        data.RPr.Document = this.readContext.Document;
                        break;
                    case "AlternateContent":
                        // AlternateContent is kept as raw XML for preservation and is otherwise
                        // not read.
                        this.PreserveListLevelData(data, child.Xml);
                        break;
                }
            }

            data.Document = this.readContext.Document;
            return new KeyValuePair<Int32, ListLevelFormatData>(ilvl, data);
        }

        /// <summary>
        /// A num whose abstractNumId is negative returns before SetNum, so its id is never
        /// registered and GetNum yields null for it.
        /// </summary>
        private void ReadNumberingDefinitionInstance(XElement num)
        {
            Int32 numId = num.GetAttribute<Int32>("numId").Value;
            ListStyleInstance numDefinition = null;
            foreach (XElement child in num.Elements)
            {
                switch (child.Name)
                {
                    case "abstractNumId":
                        Int64 abstractNumId = child.GetAttribute<Int64>("val").Value;
                        if (abstractNumId < 0)
                        {
                            // Not set - no outline
                            return;
                        }

                        ListStyle abstractNum;
                        if (!this.abstractNums.TryGetValue(abstractNumId, out abstractNum))
                        {
                            if (this.missingAbstractNum == null)
                                this.missingAbstractNum = new ListStyle(ListTemplateType.NumberWithDot);

                            // Example: two num elements that both point at an unknown abstract id
                            // share the same lazily created NumberWithDot list style.
                            abstractNum = this.missingAbstractNum;
                        }

                        numDefinition = new ListStyleInstance(abstractNum);
                        break;
                    case "lvlOverride":
                        int ilvl;
                        Int32? startOverride;
                        string pStyle;
                        string pPrStyle;
                        string rPrStyle;
                        var lvlData = this.ReadNumberingLevelDefinitionOverride(child, out ilvl, out startOverride, out pStyle, out pPrStyle, out rPrStyle);
                        var lvlOverride = new ListLevelOverride();
                        // An override is recorded even when it only restarts numbering. Its level
                        // data is attached only when the override contains a lvl child.
                        numDefinition.lvlOverride[ilvl] = lvlOverride;
                        lvlOverride.startOverride = startOverride;
                        if (lvlData.Value != null)
                        {
                            lvlOverride.lvl = lvlData.Value;
                            if (!String.IsNullOrEmpty(pStyle) || !String.IsNullOrEmpty(pPrStyle) || !String.IsNullOrEmpty(rPrStyle))
                            {
                                // Style ids are tied to the instance's level at the outer ilvl,
                                // not at the inner level's own ilvl.
                                this.numberingDefinitions.AddListLevelStyles(numDefinition.ListLevelFormats[ilvl], pStyle, pPrStyle, rPrStyle);
                            }
                        }

                        break;
                }
            }

            this.numberingDefinitions.SetNum(numId, numDefinition);
        }

        /// <summary>
        /// Returns a default pair, with key 0 and a null value, when no lvl child is present. The
        /// caller checks the null value. Reading stops at the first lvl child.
        /// </summary>
        private KeyValuePair<Int32, ListLevelFormatData> ReadNumberingLevelDefinitionOverride(XElement lvlOverride, out Int32 ilvl, out Int32? startOverride, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            Int32? ilvlAttribute = lvlOverride.GetAttribute<Int32>("ilvl");
            ilvl = ilvlAttribute.Value;
            startOverride = null;

            string pStyleValue = null, pPrStyleValue = null, rPrStyleValue = null;
            pStyle = pStyleValue;
            pPrStyle = pPrStyleValue;
            rPrStyle = rPrStyleValue;

            foreach (XElement child in lvlOverride.Elements)
            {
                switch (child.Name)
                {
                    case "startOverride":
                        ilvlAttribute = child.GetAttribute<Int32>("val");
                        startOverride = ilvlAttribute.Value;
                        break;
                    case "lvl":
                        return this.ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
                }
            }

            return new KeyValuePair<Int32, ListLevelFormatData>();
        }

        /// <summary>
        /// Matching ignores case. An unknown value throws.
        /// </summary>
        private static ListStyleType ConvertToListStyleType(string value)
        {
            switch (value.ToUpperInvariant())
            {
                case "SINGLELEVEL":         return ListStyleType.SingleLevel;
                case "MULTILEVEL":          return ListStyleType.MultiLevel;
                case "HYBRIDMULTILEVEL":    return ListStyleType.HybridMultiLevel;
                default: throw OpenXmlConvert.NotSupported<ListStyleType>(value);
            }
        }

        /// <summary>
        /// Matching is case-sensitive, and japaneseCounting and taiwaneseCountingThousand both map
        /// to JapaneseCounting. Any other value falls back to Decimal instead of throwing.
        /// </summary>
        public static NumberStyle ConvertToNumberStyle(string value)
        {
            switch (value)
            {
                case "decimal":     return NumberStyle.Decimal;
                case "upperRoman":  return NumberStyle.UpperRoman;
                case "lowerRoman":  return NumberStyle.LowerRoman;
                case "upperLetter": return NumberStyle.UpperLetter;
                case "lowerLetter": return NumberStyle.LowerLetter;
                case "bullet":      return NumberStyle.Bullet;
                case "none":        return NumberStyle.None;
                case "chicago":     return NumberStyle.Chicago;
                case "japaneseCounting":
                case "taiwaneseCountingThousand":
                    return NumberStyle.JapaneseCounting;
                case "decimalZero": return NumberStyle.DecimalZero;
                case "chineseCounting": return NumberStyle.ChineseCounting;
                default: return NumberStyle.Decimal; // Just to recover from non-spec stuff
            }
        }

        /// <summary>
        /// Values other than tab, space and nothing throw.
        /// </summary>
        private static ListTrailingCharacter ConvertToListTrailingCharacter(string value)
        {
            switch (value)
            {
                case "tab":     return ListTrailingCharacter.Tab;
                case "space":   return ListTrailingCharacter.Space;
                case "nothing": return ListTrailingCharacter.Nothing;
                default: throw OpenXmlConvert.NotSupported<ListStyleType>(value);
            }
        }

        /// <summary>
        /// Does nothing when preservation is off. The first call wraps the XML in a new tag, and
        /// later calls append to it in order. Example: a custom numFmt followed by AlternateContent
        /// leaves both fragments concatenated. A tag of another type is left untouched.
        /// </summary>
        private void PreserveListLevelData(ListLevelFormatData data, string xml)
        {
            if (!this.readContext.PreserveUnsupportedFeatures) return;
            if (data.Tag == null)
            {
                data.Tag = new PreservedListLevelData(xml);
            }
            else
            {
                var listLevelData = data.Tag as PreservedListLevelData;
                if (listLevelData != null)
                {
                    listLevelData.Content += xml;
                }
            }
        }

        /// <summary>
        /// The interface members forward to the read context. ThemeColors is null when there is no
        /// theme, and text boxes are not read here, so ReadTextBoxBlocks returns null.
        /// </summary>
        bool IDrawingReaderContext.PreserveUnsupportedFeatures { get { return this.readContext.PreserveUnsupportedFeatures; } }
        DocumentModel IDrawingReaderContext.Document { get { return this.readContext.Document; } }
        IDictionary<string, Color> IDrawingReaderContext.ThemeColors { get { return this.readContext.Theme?.Colors; } }
        IDictionary<string, VmlShapeType> IDrawingReaderContext.VmlShapeTypes { get { return this.readContext.VmlShapeTypes; } }
        IDictionary<string, bool> IDrawingReaderContext.SupportedParts { get { return this.readContext.SupportedParts; } }
        void IDrawingReaderContext.UnsupportPreservedRelationships(string preservedXml) { this.readContext.UnsupportPreservedRelationships(preservedXml, this.Relationships); }
        Picture IDrawingReaderContext.ReadPictureStream(string rid) { return this.readContext.ReadPictureStream(rid, this.Relationships); }
        RalsaLin.Document.TextBox IDrawingReaderContext.ReadTextBoxBlocks(XElement textbox) { return null; }
    }
}
