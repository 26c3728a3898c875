/*
 * Parses the numbering part into picture bullets, list definitions and list instances. Read loads
 * the part's relationships first, so drawings and charts inside picture bullets can resolve their
 * rids. It then walks the root's children in document order, filling a bullet map by
 * numPicBulletId and a definition map by abstractNumId. Each num element becomes a
 * ListStyleInstance stored in the NumberingDefinitionsIn result. Lookups happen during this single
 * pass, so a picture bullet must come before any level that refers to it. A num whose definition
 * has not been read falls back to a shared default. Style ids found along the way are only
 * recorded, and NumberingDefinitionsIn.SetStyles resolves them later.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Globalization;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// https://msdn.microsoft.com/en-us/library/office/documentformat.openxml.wordprocessing.numbering_(part).aspx
    /// </summary>
    internal sealed class NumberingPartReader : IDrawingReaderContext
    {
        private readonly ReadContext readContext;
        private readonly NumberingDefinitionsIn numberingDefinitions;
        /// <summary>
        /// Keyed by numPicBulletId. An entry is null when the bullet's content was not a picture.
        /// </summary>
        private readonly IDictionary<int, Picture> numPicBullets = new Dictionary<int, Picture>();
        private readonly IDictionary<long, ListStyle> abstractNums = new Dictionary<long, ListStyle>();
        /// <summary>
        /// ReadRels fills this before parsing, and every rid lookup made through the drawing
        /// context uses it.
        /// </summary>
        public IDictionary<string, Relationship> Relationships { get; private set; }
        /// <summary>
        /// Created on first need and shared by every num whose abstractNumId matches no definition
        /// read so far.
        /// </summary>
        private ListStyle missingAbstractNum;

        private NumberingPartReader(ReadContext readContext)
        {
            this.readContext = readContext;
            numberingDefinitions = new NumberingDefinitionsIn(this.readContext.Document.Styles.NoNum);
            Relationships = new Dictionary<string, Relationship>();
        }

        Chart IDrawingReaderContext.ReadExcelChart(string rid)
        {
            return readContext.ReadChart(rid, Relationships);
        }

        public static NumberingDefinitionsIn Read(ReadContext readContext)
        {
            NumberingDefinitionsIn numberingDefinitions = null;
            readContext.ReadStreamAndMarkAsSupported("/word/numbering.xml", stream =>
            {
                var reader = new NumberingPartReader(readContext);
                // Relationships must be loaded before the XML is parsed, because the drawing
                // readers resolve rids against them.
                readContext.ReadRels("/word/numbering.xml", reader.Relationships);
                XElement.Root(stream, reader.ReadNumberingDefinitions);
                numberingDefinitions = reader.numberingDefinitions;
            });
            // When the callback does not run, numberingDefinitions stays null. An empty set
            // holding only the id 0 entry is returned instead.
            return numberingDefinitions ?? new NumberingDefinitionsIn(readContext.Document.Styles.NoNum);
        }

        private void ReadNumberingDefinitions(XElement numbering)
        {
            // Any other root element throws. Root children other than the three handled names are
            // skipped.
            if (numbering.Name != "numbering") throw new InvalidOperationException(Messages.InvalidXmlElement("numbering", numbering.Name));

            foreach (var child in numbering.Elements)
            {
                switch (child.Name)
                {
                    case "numPicBullet":
                        ReadPictureNumberingSymbolDefinition(child);
                        break;
                    case "abstractNum":
                        ReadAbstractNumberingDefinition(child);
                        break;
                    case "num":
                        ReadNumberingDefinitionInstance(child);
                        break;
                }
            }
        }

        private void ReadPictureNumberingSymbolDefinition(XElement numPicBullet)
        {
            var numPicBulletId = numPicBullet.GetAttribute<int>("numPicBulletId").Value;
            Inline inline = null;
            foreach (var child in numPicBullet.Elements)
            {
                switch (child.Name)
                {
                    case "drawing":
                        // If several drawing or pict children occur, the last one read wins.
                        inline = DrawingReader.ReadDrawing(child, this);
                        break;
                    case "pict":
                        inline = DrawingReader.ReadPict(child, this);
                        break;
                }
            }
            // An inline that is not a Picture is stored as null, and a repeated id overwrites the
            // earlier entry.
            numPicBullets[numPicBulletId] = inline as Picture;
        }

        private void ReadAbstractNumberingDefinition(XElement abstractNum)
        {
            var abstractNumId = abstractNum.GetAttribute<long>("abstractNumId").Value;
            var abstractNumDefinition = new ListStyle();
            foreach (var child in abstractNum.Elements)
            {
                switch (child.Name)
                {
                    case "nsid":
                        // nsid and tmpl are hexadecimal in the markup, hence
                        // NumberStyles.HexNumber.
                        abstractNumDefinition.Identifier = child.GetAttribute<int>("val", NumberStyles.HexNumber);
                        break;
                    case "multiLevelType":
                        abstractNumDefinition.ListType = ConvertToListStyleType(child["val"]);
                        break;
                    case "tmpl":
                        abstractNumDefinition.TemplateCode = child.GetAttribute<int>("val", NumberStyles.HexNumber);
                        break;
                    case "name":
                        abstractNumDefinition.ListName = child["val"];
                        break;
                    case "styleLink":
                        // The styleLink value becomes the definition's Name. A numStyleLink value
                        // is only recorded here and resolved later by SetStyles.
                        abstractNumDefinition.Name = child["val"];
                        break;
                    case "numStyleLink":
                        numberingDefinitions.AddNumStyleLink(abstractNumDefinition, child["val"]);
                        break;
                    case "lvl":
                        string pStyle, pPrStyle, rPrStyle;
                        var lvl = ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
                        // A level index outside the definition's level array is dropped silently,
                        // together with its style ids.
                        if (lvl.Key < 0 || lvl.Key >= abstractNumDefinition.lvl.Length) break;
                        abstractNumDefinition.lvl[lvl.Key] = lvl.Value;
                        // Style ids are recorded only when at least one is non-empty, against the
                        // level format at the same index.
                        if (!String.IsNullOrEmpty(pStyle) || !String.IsNullOrEmpty(pPrStyle) || !String.IsNullOrEmpty(rPrStyle))
                            numberingDefinitions.AddListLevelStyles(abstractNumDefinition.ListLevelFormats[lvl.Key], pStyle, pPrStyle, rPrStyle);
                        break;
                }
            }
            abstractNumDefinition.SetDocument(readContext.Document, false, false);
            // A repeated abstractNumId replaces the earlier definition for num elements read after
            // it.
            abstractNums[abstractNumId] = abstractNumDefinition;
        }

        private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinition(XElement lvl, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            // The out parameters start as null because pStyle is assigned only when a pStyle child
            // exists. pPrStyle and rPrStyle come from the pPr and rPr helpers.
            string pStyle2 = null, pPrStyle2 = null, rPrStyle2 = null;
            pStyle = pStyle2;
            pPrStyle = pPrStyle2;
            rPrStyle = rPrStyle2;
            var ilvl = lvl.GetAttribute<int>("ilvl").Value;
            var numFmtData = new ListLevelFormatData();
            // tplc is hexadecimal. Tplc and Tentative stay null when their attributes are absent.
            numFmtData.Tplc = lvl.GetAttribute<int>("tplc", NumberStyles.HexNumber);
            numFmtData.Tentative = lvl.GetAttribute<bool>("tentative");
            foreach (var child in lvl.Elements)
            {
                switch (child.Name)
                {
                    case "start":
                        numFmtData.Start = child.GetAttribute<int>("val").Value;
                        break;
                    case "numFmt":
                        var val = child["val"];
                        // A custom format is not mapped. Its raw XML is kept for preservation, and
                        // NumFmtVal, NumFmt and NumFmtFormat are left unset.
                        if (val == "custom")
                        {
                            PreserveListLevelData(numFmtData, child.Xml);
                            continue;
                        }

                        numFmtData.NumFmtVal = val;
                        // Unrecognized format names fall back to Decimal inside
                        // ConvertToNumberStyle.
                        numFmtData.NumFmt = ConvertToNumberStyle(numFmtData.NumFmtVal);
                        numFmtData.NumFmtFormat = child["format"];
                        break;
                    case "lvlRestart":
                        numFmtData.LvlRestart = child.GetAttribute<int>("val").Value;
                        break;
                    case "pStyle":
                        pStyle = child["val"];
                        break;
                    case "isLgl":
                        // An isLgl element without a val attribute counts as true.
                        numFmtData.IsLgl = child.GetAttribute<bool>("val") ?? true;
                        break;
                    case "suff":
                        numFmtData.Suff = ConvertToListTrailingCharacter(child["val"]);
                        break;
                    case "lvlText":
                        numFmtData.LvlText = child["val"];
                        numFmtData.LvlTextNull = child.GetAttribute<bool>("null");
                        break;
                    case "lvlPicBulletId":
                        // Throws KeyNotFoundException when this bullet id was not read earlier in
                        // the part, which is why picture bullets must come first.
                        numFmtData.LvlPicBullet = numPicBullets[child.GetAttribute<int>("val").Value];
                        break;
                    case "lvlJc":
                        numFmtData.LvlJc = OpenXmlConvert.ToHorizontalAlignment(child["val"]);
                        break;
                    case "pPr":
                        // The helper reports the paragraph style id through pPrStyle. The rPr case
                        // below reports rPrStyle the same way.
                        numFmtData.PPr = OpenXmlReaderHelper.ReadParagraphFormatData(child, readContext.Theme, out pPrStyle);
                        numFmtData.PPr.Document = readContext.Document;
                        break;
                    case "rPr":
                        OpenXmlReaderHelper.CharacterFormatChange formatChange;
                        numFmtData.RPr = OpenXmlReaderHelper.ReadCharacterFormatData(child, readContext.Theme, out rPrStyle, out formatChange);
                        numFmtData.RPr.Document = readContext.Document;
                        break;
                    case "AlternateContent":
                        // AlternateContent is kept only as raw XML, appended to whatever was
                        // already preserved for this level.
                        PreserveListLevelData(numFmtData, child.Xml);
                        break;
                }
            }
            numFmtData.Document = readContext.Document;
            return new KeyValuePair<int, ListLevelFormatData>(ilvl, numFmtData);
        }

        private void ReadNumberingDefinitionInstance(XElement num)
        {
            var numId = num.GetAttribute<int>("numId").Value;
            ListStyleInstance numDefinition = null;
            foreach (var child in num.Elements)
            {
                int ilvl;
                switch (child.Name)
                {
                    case "abstractNumId":
                        var abstractNumId = child.GetAttribute<long>("val").Value;
                        // A negative abstractNumId drops the whole num. The method returns before
                        // SetNum, so GetNum returns null for that numId.
                        if(abstractNumId < 0) return;
                        ListStyle abstractNum;
                        if (!abstractNums.TryGetValue(abstractNumId, out abstractNum))
                        {
                            // An unknown abstractNumId falls back to one shared NumberWithDot
                            // definition instead of failing.
                            if (missingAbstractNum == null) missingAbstractNum = new ListStyle(ListTemplateType.NumberWithDot);
                            abstractNum = missingAbstractNum;
                        }
                        numDefinition = new ListStyleInstance(abstractNum);
                        break;
                    case "lvlOverride":
                        int? totalLvl;
                        string pStyle, pPrStyle, rPrStyle;
                        var lvlOverride = ReadNumberingLevelDefinitionOverride(child, out ilvl, out totalLvl, out pStyle, out pPrStyle, out rPrStyle);
                        // The slot index comes from the lvlOverride element's own ilvl attribute.
                        // The nested lvl's ilvl, returned as the pair's Key, is not used.
                        if (ilvl < 0 || ilvl >= numDefinition.lvlOverride.Length) break;
                        var levelOverride = new ListLevelOverride();
                        // An override slot is created even when it carries only a startOverride,
                        // and that value may itself be null.
                        numDefinition.lvlOverride[ilvl] = levelOverride;
                        levelOverride.startOverride = totalLvl;
                        if (lvlOverride.Value != null)
                        {
                            levelOverride.lvl = lvlOverride.Value;
                            // As with definitions, style ids are recorded only when the override
                            // carries a lvl and at least one id is non-empty.
                            if (!String.IsNullOrEmpty(pStyle) || !String.IsNullOrEmpty(pPrStyle) || !String.IsNullOrEmpty(rPrStyle))
                                numberingDefinitions.AddListLevelStyles(numDefinition.ListLevelFormats[ilvl], pStyle, pPrStyle, rPrStyle);
                        }
                        break;
                }
            }
            numberingDefinitions.SetNum(numId, numDefinition);
        }

        private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinitionOverride(XElement lvlOverride, out int ilvl, out int? startOverride, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            ilvl = lvlOverride.GetAttribute<int>("ilvl").Value;
            startOverride = null;
            pStyle = pPrStyle = rPrStyle = null;
            foreach (var child in lvlOverride.Elements)
            {
                switch (child.Name)
                {
                    case "startOverride":
                        var totalLvl = child.GetAttribute<int>("val");
                        startOverride = totalLvl.Value;
                        break;
                    case "lvl":
                        // Reading stops at the first lvl child, so a startOverride placed after it
                        // is not picked up.
                        return ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
                }
            }
            // With no lvl child, the default pair has a null Value, which tells the caller there
            // is no replacement level.
            return new KeyValuePair<int, ListLevelFormatData>();
        }

        private static ListStyleType ConvertToListStyleType(string value)
        {
            // Matching ignores case, and any other value throws.
            switch (value.ToUpperInvariant())
            {
                case "SINGLELEVEL": return ListStyleType.SingleLevel;
                case "MULTILEVEL": return ListStyleType.MultiLevel;
                case "HYBRIDMULTILEVEL": return ListStyleType.HybridMultiLevel;
                default: throw OpenXmlConvert.NotSupported<ListStyleType>(value);
            }
        }

        public static NumberStyle ConvertToNumberStyle(string value)
        {
            switch (value)
            {
                case "decimal": return NumberStyle.Decimal;
                case "upperRoman": return NumberStyle.UpperRoman;
                case "lowerRoman": return NumberStyle.LowerRoman;
                case "upperLetter": return NumberStyle.UpperLetter;
                case "lowerLetter": return NumberStyle.LowerLetter;
                case "bullet": return NumberStyle.Bullet;
                case "none": return NumberStyle.None;
                case "chicago": return NumberStyle.Chicago;
                case "japaneseCounting":
                // taiwaneseCountingThousand is folded into JapaneseCounting.
                case "taiwaneseCountingThousand": return NumberStyle.JapaneseCounting;
                case "decimalZero": return NumberStyle.DecimalZero;
                case "chineseCounting": return NumberStyle.ChineseCounting;
            }
            // Every unlisted value becomes Decimal, including one that differs from a listed name
            // only in case.
            return NumberStyle.Decimal;
        }

        private static ListTrailingCharacter ConvertToListTrailingCharacter(string value)
        {
            switch (value)
            {
                case "tab": return ListTrailingCharacter.Tab;
                case "space": return ListTrailingCharacter.Space;
                case "nothing": return ListTrailingCharacter.Nothing;
                // Unknown values throw here, unlike in ConvertToNumberStyle.
                default: throw OpenXmlConvert.NotSupported<ListStyleType>(value);
            }
        }

        private void PreserveListLevelData(ListLevelFormatData data, string xml)
        {
            // Nothing is kept when preservation of unsupported features is off.
            if (!readContext.PreserveUnsupportedFeatures) return;
            if (data.Tag == null)
            {
                data.Tag = new Preservation.PreservedListLevelData(xml);
            }
            else
            {
                // If the Tag holds some other type, it is left alone and this fragment is dropped.
                var _data = data.Tag as Preservation.PreservedListLevelData;
                if (_data != null)
                {
                    _data.Content += xml;
                }
            }
        }

        #region IDrawingReaderContext

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDrawingReaderContext.PreserveUnsupportedFeatures
        {
            get { return readContext.PreserveUnsupportedFeatures; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        DocumentModel IDrawingReaderContext.Document
        {
            get { return readContext.Document; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDictionary<string, Color> IDrawingReaderContext.ThemeColors
        {
            // Null when no theme was read.
            get { return readContext.Theme != null ? readContext.Theme.Colors : null; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDictionary<string, VmlShapeType> IDrawingReaderContext.VmlShapeTypes
        {
            get { return readContext.VmlShapeTypes; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDictionary<string, bool> IDrawingReaderContext.SupportedParts
        {
            get { return readContext.SupportedParts; }
        }

        void IDrawingReaderContext.UnsupportPreservedRelationships(string preservedXml)
        {
            readContext.UnsupportPreservedRelationships(preservedXml, Relationships);
        }

        Picture IDrawingReaderContext.ReadPictureStream(string rid)
        {
            return readContext.ReadPictureStream(rid, Relationships);
        }

        TextBox IDrawingReaderContext.ReadTextBoxBlocks(XElement textbox)
        {
            // textboxes are not allowed in numbering picture bullets
            return null; 
        }

        #endregion
    }
}
