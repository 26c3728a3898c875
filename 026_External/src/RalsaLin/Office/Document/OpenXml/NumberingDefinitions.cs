/*
 * Keeps the numbering id tables for both directions of an OOXML round trip.
 * NumberingDefinitionsOut hands out sequential ids for list instances, their abstract list styles
 * and picture bullets as they are first requested, with num id 0 reserved for the empty instance.
 * NumberingPartReader walks a numbering part in document order. It turns abstractNum elements into
 * nine-level ListStyles and num elements into ListStyleInstances stored in a
 * NumberingDefinitionsIn. Style ids met while reading are only recorded; SetStyles must be called
 * once the document's styles exist to resolve them into style objects.
 */
using System;
using System.Collections.Generic;
using System.Text;
using External.Xml;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using Shape = RalsaLin.Office.Document.Drawing.Shape;

namespace RalsaLin.Office.Document.OpenXml
{
    /// <summary>
    /// Assigns ids lazily: each key gets its table's current size when first seen, so ids follow
    /// first-request order.
    /// </summary>
    internal sealed class NumberingDefinitionsOut
    {
        private readonly IDictionary<Picture, int> numPicBullets = new Dictionary<Picture, int>();
        private readonly IDictionary<ListStyle, int> abstractNums = new Dictionary<ListStyle, int>();
        private readonly IDictionary<ListStyleInstance, int> nums = new Dictionary<ListStyleInstance, int>();
        /// <summary>
        /// The empty instance, registered under num id 0 in the constructor so that real lists
        /// start at 1.
        /// </summary>
        private readonly ListStyleInstance noNum;

        public NumberingDefinitionsOut(ListStyleInstance noNum)
        {
            this.noNum = noNum;
            this.nums.Add(noNum, 0);
        }

        public bool IsEmpty
        {
            // When only the preset empty instance is registered, no list was requested and no
            // numbering part is needed.
            get { return this.nums.Count == 1; } // NOTE: noNum is out of range
        }

        public IEnumerable<KeyValuePair<Picture, int>> NumPicBullets
        {
            get { return this.numPicBullets; }
        }

        public IEnumerable<KeyValuePair<ListStyle, int>> AbstractNums
        {
            get { return this.abstractNums; }
        }

        public IEnumerable<KeyValuePair<ListStyleInstance, int>> Nums
        {
            get { return this.nums; }
        }

        public int GetNumId(ListStyleInstance num)
        {
            // A null instance maps to 0, the same id as the empty instance.
            if (num == null)
            {
                return 0;
            }

            int result;
            if (!this.nums.TryGetValue(num, out result))
            {
                // A new instance takes the next id, 1 right after the empty instance. Its abstract
                // style is registered immediately, so the abstract table already holds it when the
                // part is written.
                result = this.nums.Count;
                this.nums.Add(num, result);
                this.GetAbstractNumId(num.ListStyle);
            }
            return result;
        }

        public int GetAbstractNumId(ListStyle abstractNum)
        {
            int result;
            if (!this.abstractNums.TryGetValue(abstractNum, out result))
            {
                // Abstract ids start at 0, unlike num ids. Registering an abstract style also
                // registers the picture bullets of its levels.
                result = this.abstractNums.Count;
                this.abstractNums.Add(abstractNum, result);
                if (abstractNum.ListLevels.Length > 0)
                {
                    AddLvlPicBullets(abstractNum.ListLevels);
                }
            }
            return result;
        }

        public int GetNumPicBulletId(Picture numPicBullet)
        {
            int result;
            if (!this.numPicBullets.TryGetValue(numPicBullet, out result))
            {
                result = this.numPicBullets.Count;
                this.numPicBullets.Add(numPicBullet, result);
            }
            return result;
        }

        /// <summary>
        /// The empty instance's style gives 0. Otherwise the first registered instance using that
        /// style is reused, and only when none exists is a new instance made from the style's own
        /// level array.
        /// </summary>
        public int GetNumId(ListStyle style)
        {
            if (this.noNum.ListStyle == style)
            {
                return 0;
            }

            foreach (var num in this.nums)
            {
                if (num.Key.ListStyle == style)
                {
                    return num.Value;
                }
            }

            // Sharing the style's array means NumberingPartWriter sees no difference from the
            // abstract levels and emits no level overrides for this instance.
            return this.GetNumId(new ListStyleInstance(style, style.ListLevels));
        }

        private void AddLvlPicBullets(ListLevelFormatData[] lvls)
        {
            foreach (var lvl in lvls)
            {
                // Levels without a picture bullet are skipped.
                if (lvl.PictureBullet == null)
                {
                    continue;
                }

                this.GetNumPicBulletId(lvl.PictureBullet);
            }
        }
    }

    /// <summary>
    /// Maps num ids to the instances built while reading, and holds style references deferred until
    /// SetStyles.
    /// </summary>
    internal sealed class NumberingDefinitionsIn
    {
        private readonly IDictionary<int, ListStyleInstance> nums = new Dictionary<int, ListStyleInstance>();
        private readonly IList<KeyValuePair<ListStyle, string>> numStyleLinks = new List<KeyValuePair<ListStyle, string>>();
        private readonly IList<ListLevelFormatStyles> listLevelsStyles = new List<ListLevelFormatStyles>();

        /// <summary>
        /// notNum must be included since OOXML use it as "numref" to remove the numbering effect
        /// </summary>
        public NumberingDefinitionsIn(ListStyleInstance noNum)
        {
            // GetNum(0) therefore returns the empty instance rather than null.
            this.nums.Add(0, noNum);
        }

        public ListStyleInstance GetNum(int numId)
        {
            ListStyleInstance result;
            // Unknown ids give null, so callers must handle a missing definition.
            if (this.nums.TryGetValue(numId, out result))
            {
                return result;
            }
            return null;
        }

        /// <summary>
        /// Resolves the recorded style ids by scanning the collection; an id with no match links or
        /// assigns null.
        /// </summary>
        public void SetStyles(StyleCollection styles)
        {
            foreach (var numStyleLink in this.numStyleLinks)
            {
                numStyleLink.Key.Link(FindStyle<ListStyle>(numStyleLink.Value, styles));
            }

            foreach (var listLevelStyles in this.listLevelsStyles)
            {
                listLevelStyles.SetStyles(styles);
            }
        }

        internal void SetNum(int numId, ListStyleInstance num)
        {
            // Indexer assignment lets a later num with the same id replace an earlier one.
            this.nums[numId] = num;
        }

        internal void AddNumStyleLink(ListStyle abstractNum, string numStyleLink)
        {
            this.numStyleLinks.Add(new KeyValuePair<ListStyle, string>(abstractNum, numStyleLink));
        }

        internal void AddListLevelStyles(ListLevelFormat listLevel, string pStyle, string pPrStyle, string rPrStyle)
        {
            this.listLevelsStyles.Add(new ListLevelFormatStyles(listLevel, pStyle, pPrStyle, rPrStyle));
        }

        /// <summary>
        /// Linear search that returns the first style with a matching id. The explicit cast throws
        /// InvalidCastException when that style is of a different type.
        /// </summary>
        private static TStyle FindStyle<TStyle>(string styleId, StyleCollection styles) where TStyle : Style
        {
            foreach (var style in styles)
            {
                if (style.StyleId == styleId)
                {
                    return (TStyle)style;
                }
            }

            return null;
        }

        /// <summary>
        /// Keeps a level together with the style ids read for it until the style collection is
        /// available.
        /// </summary>
        private sealed class ListLevelFormatStyles
        {
            private readonly ListLevelFormat listLevel;
            private readonly string pStyle;
            private readonly string pPrStyle;
            private readonly string rPrStyle;

            public ListLevelFormatStyles(ListLevelFormat listLevel, string pStyle, string pPrStyle, string rPrStyle)
            {
                this.listLevel = listLevel;
                this.pStyle = pStyle;
                this.pPrStyle = pPrStyle;
                this.rPrStyle = rPrStyle;
            }

            public void SetStyles(StyleCollection styles)
            {
                // Only ids that were present are applied, so an absent one leaves that style
                // property of the level untouched.
                if (this.pStyle != null)
                {
                    this.listLevel.ParagraphStyle = FindStyle<ParagraphStyle>(this.pStyle, styles);
                }

                if (this.pPrStyle != null)
                {
                    this.listLevel.ParagraphShadingStyle = FindStyle<ParagraphShadingStyle>(this.pPrStyle, styles);
                }

                if (this.rPrStyle != null)
                {
                    this.listLevel.TextStyle = FindStyle<TextStyle>(this.rPrStyle, styles);
                }
            }
        }

    }

    /// <summary>
    /// Reads the part in the format of Part 1 of 2007 OOXML (http://www.ecma-international.org/publications/standards/Ecma-376.htm).
    /// </summary>
    internal sealed class NumberingPartReader : IDrawingReaderContext
    {
        private readonly ReadContext readContext;
        private readonly IDictionary<string, Relationship> rels;
        private readonly NumberingDefinitionsIn numberingDefinitions;

        // numbering definitions
        private readonly IDictionary<int, Picture> numPicBullets = new Dictionary<int, Picture>();
        /// <summary>
        /// Abstract list styles by abstractNumId, filled as abstractNum elements are met; num
        /// elements look up their abstract style here.
        /// </summary>
        private readonly IDictionary<int, ListStyle> abstractNums = new Dictionary<int, ListStyle>();

        /// <summary>
        /// Parses the part through a callback and returns the collected definitions. SetStyles on
        /// the result still has to run before level styles are linked.
        /// </summary>
        public static NumberingDefinitionsIn Read(ReadContext readContext)
        {
            var reader = new NumberingPartReader(readContext);
            readContext.Document.Source.ToXElement(readContext.Part,
                (x) => reader.ReadNumberingDefinitions(x)
            );
            return reader.numberingDefinitions;
        }

        private NumberingPartReader(ReadContext readContext)
        {
            this.readContext = readContext;
            this.rels = readContext.Document.Source.GetRelationships(readContext.Part);
            // The empty instance under id 0 gets a fresh list style with no levels.
            this.numberingDefinitions = new NumberingDefinitionsIn(new ListStyleInstance(new ListStyle(this.readContext.Document.Styles), new ListLevelFormatData[0]));
        }

        /// <summary>
        /// Children are handled in document order. An abstractNum must precede the num that refers
        /// to it, or that num is dropped, and picture bullets must precede the levels that use
        /// them.
        /// </summary>
        private void ReadNumberingDefinitions(XElement numbering)
        {
            // part 1, 17.9.3, p. 904
            foreach (XElement child in numbering.Elements())
            {
                if (child.NameEqualsTo(Namespaces.Wml, "numPicBullet"))
                {
                    ReadPictureNumberingSymbolDefinition(child);
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "abstractNum"))
                {
                    ReadAbstractNumberingDefinition(child);
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "num"))
                {
                    ReadNumberingDefinitionInstance(child);
                }
                else
                {
                    // numberingChange, p. 925
                    PreservedOpenXml.UnsupportElement(this.readContext, child);
                }
            }
        }

        private void ReadPictureNumberingSymbolDefinition(XElement numPicBullet)
        {
            // part 1, 17.9.20, p. 920
            foreach (XElement child in numPicBullet.Elements())
            {
                child.ToLambdaReferenceStream((stream) =>
                {
                }, this.rels);
            }
        }

        /// <summary>
        /// part 1, 17.9.1, p. 901
        /// </summary>
        private void ReadAbstractNumberingDefinition(XElement abstractNum)
        {
            // A later abstractNum with the same id replaces an earlier one in the lookup.
            var abstractNumId = XConvert.ToInt32(abstractNum.GetWmlValAttribute("abstractNumId"));
            var listStyle = new ListStyle(this.readContext.Document.Styles);

            listStyle.Name = abstractNum.GetWmlElement("name").GetWmlValAttribute();
            listStyle.ListStyleType = ConvertToListStyleType(abstractNum.GetWmlElement("default").GetWmlValAttribute());

            string numStyleLink = abstractNum.GetWmlElement("numStyleLink").GetWmlValAttribute();
            if (!String.IsNullOrEmpty(numStyleLink))
            {
                this.numberingDefinitions.AddNumStyleLink(listStyle, numStyleLink);
            }

            // OOXML allows up to nine levels (ilvl 0..8)
            var listLevels = new ListLevelFormatData[9];
            // Every slot starts as a default level, so levels missing from the markup are still
            // present.
            for (int i = 0; i < listLevels.Length; ++i)
            {
                listLevels[i] = new ListLevelFormatData();
            }

            foreach (XElement lvl in abstractNum.Elements())
            {
                if (!lvl.NameEqualsTo(Namespaces.Wml, "lvl"))
                {
                    continue;
                }

                string pStyle;
                string pPrStyle;
                string rPrStyle;
                var level = ReadNumberingLevelDefinition(lvl, out pStyle, out pPrStyle, out rPrStyle);
                // Levels outside 0 to 8 are ignored. A repeated ilvl overwrites the level data but
                // records its style ids a second time.
                if (level.Key >= 0 && level.Key < listLevels.Length)
                {
                    listLevels[level.Key] = level.Value;
                    this.numberingDefinitions.AddListLevelStyles(listStyle.ListLevelFormats[level.Key], pStyle, pPrStyle, rPrStyle);
                }
            }
            listStyle.ListLevels = listLevels;

            this.abstractNums[abstractNumId] = listStyle;
        }

        /// <summary>
        /// Returns the ilvl paired with a level built from the recognised children. Style ids come
        /// back through the out parameters and stay null when their element is absent.
        /// </summary>
        private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinition(XElement lvl, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            // part 1, 17.9.6, p. 909
            pStyle = null;
            pPrStyle = null;
            rPrStyle = null;
            int ilvl = XConvert.ToInt32(lvl.GetWmlValAttribute("ilvl"));
            var listLevel = new ListLevelFormatData();

            foreach (XElement child in lvl.Elements())
            {
                if (child.NameEqualsTo(Namespaces.Wml, "start"))
                {
                    listLevel.StartAt = XConvert.ToInt32(child.GetWmlValAttribute());
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "numFmt"))
                {
                    listLevel.NumberStyle = ConvertToNumberStyle(child.GetWmlValAttribute());
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "lvlText"))
                {
                    string lvlText = child.GetWmlValAttribute();
                    // An empty or missing level text marks the level hidden and leaves Heading
                    // unset.
                    if (String.IsNullOrEmpty(lvlText))
                    {
                        listLevel.IsHidden = true;
                        continue;
                    }

                    var builder = new StringBuilder();
                    foreach (char c in lvlText)
                    {
                        if (c == '\u00ff')
                        {
                            builder.Append('x');
                        }
                        else if (c != '\u00ab' && c != '\u00bb')
                        {
                            builder.Append(c);
                        }
                    }
                    listLevel.Heading = builder.ToString();
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "lvlPicBulletId"))
                {
                    // part 1, 17.9.7, p. 911
                    int? lvlPicBulletId = XConvert.ToInt32Nullable(child.GetWmlValAttribute());
                    Picture pictureBullet;
                    // A bullet id is honoured only if a picture with that id is already in
                    // numPicBullets.
                    if (lvlPicBulletId != null && this.numPicBullets.TryGetValue(lvlPicBulletId.Value, out pictureBullet))
                    {
                        listLevel.PictureBullet = pictureBullet;
                    }
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "lvlJc"))
                {
                    // part 1, 17.9.7, p. 912
                    // value "both" is left out (section 17.18.44, p. 1349) for simplicity
                    // however, this could result an error when doing round-trip
                    string alignment = child.GetWmlValAttribute();
                    // Values other than left, center and right leave the alignment at its default.
                    if (String.Equals(alignment, "left"))
                    {
                        listLevel.NumberAlignment = NumberAlignment.Left;
                    }
                    else if (String.Equals(alignment, "center"))
                    {
                        listLevel.NumberAlignment = NumberAlignment.Center;
                    }
                    else if (String.Equals(alignment, "right"))
                    {
                        listLevel.NumberAlignment = NumberAlignment.Right;
                    }
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "suff"))
                {
                    // section 17.9.28, p. 923 Trailing Character for Numbering Level
                    listLevel.TrailingCharacter = ConvertToListTrailingCharacter(child.GetWmlValAttribute());
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "legacy"))
                {
                    // part 1, 17.9.2, p. 902
                    // part 1, 17.9.16, p. 917
                    PreservedOpenXml.UnsupportElement(this.readContext, child);
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "tplc"))
                {
                    // part 1, 17.9.25, p. 922
                    PreservedOpenXml.UnsupportElement(this.readContext, child);
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "tentative"))
                {
                    PreservedOpenXml.UnsupportElement(this.readContext, child);
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "pStyle"))
                {
                    pStyle = child.GetWmlValAttribute();
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "pPr"))
                {
                    // Only the pStyle inside pPr and the rStyle inside rPr are taken; other
                    // paragraph and run properties there are not read.
                    pPrStyle = child.GetWmlElement("pStyle").GetWmlValAttribute();
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "rPr"))
                {
                    rPrStyle = child.GetWmlElement("rStyle").GetWmlValAttribute();
                }
            }

            return new KeyValuePair<int, ListLevelFormatData>(ilvl, listLevel);
        }

        /// <summary>
        /// part 1, 17.9.16, p. 917
        /// </summary>
        private void ReadNumberingDefinitionInstance(XElement num)
        {
            int numId = XConvert.ToInt32(num.GetWmlValAttribute("numId"));
            int abstractNumId = XConvert.ToInt32(num.GetWmlElement("abstractNumId").GetWmlValAttribute());

            // Overrides are collected first and applied only after the abstract style is found.
            var listLevelOverrides = new List<KeyValuePair<int, ListLevelFormatData>>();
            var startOverrides = new Dictionary<int, int>();
            foreach (XElement child in num.Elements())
            {
                if (child.NameEqualsTo(Namespaces.Wml, "lvlOverride"))
                {
                    int ilvl;
                    int? startOverride;
                    string pStyle;
                    string pPrStyle;
                    string rPrStyle;
                    var lvlOverride = this.ReadNumberingLevelDefinitionOverride(child, out ilvl, out startOverride, out pStyle, out pPrStyle, out rPrStyle);
                    listLevelOverrides.Add(lvlOverride);
                    if (startOverride != null)
                    {
                        startOverrides[ilvl] = startOverride.Value;
                    }
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "startOverride"))
                {
                    // A startOverride directly under num goes to the unsupported-element handler;
                    // only those inside lvlOverride are applied.
                    PreservedOpenXml.UnsupportElement(this.readContext, child);
                }
            }

            ListStyle abstractNumStyle;
            // A num whose abstract style has not been read is dropped without a definition.
            if (!this.abstractNums.TryGetValue(abstractNumId, out abstractNumStyle))
            {
                return;
            }

            ListLevelFormatData[] listLevels = abstractNumStyle.ListLevels;
            foreach (var lvlOverride in listLevelOverrides)
            {
                // Overrides with neither a lvl child nor a startOverride, or with an out-of-range
                // level, are ignored.
                if ((lvlOverride.Value != null || startOverrides.ContainsKey(lvlOverride.Key)) && lvlOverride.Key >= 0 && lvlOverride.Key < listLevels.Length)
                {
                    // Copy-on-write: the abstract array is cloned once, on the first applicable
                    // override, so the abstract style's array is left as it was. An instance
                    // without overrides shares the abstract array, which the writer reads as
                    // having no overrides.
                    if (listLevels == abstractNumStyle.ListLevels)
                    {
                        listLevels = (ListLevelFormatData[])listLevels.Clone();
                    }
                    // A startOverride alone restarts a copy of the abstract level.
                    listLevels[lvlOverride.Key] = lvlOverride.Value ?? listLevels[lvlOverride.Key].Clone();
                    int start;
                    // The start value is set on the replacing or cloned level, not on the shared
                    // abstract one. For example, ilvl 2 with startOverride 5 and no lvl gives a
                    // copy of abstract level 2 that starts at 5.
                    if (startOverrides.TryGetValue(lvlOverride.Key, out start))
                    {
                        listLevels[lvlOverride.Key].StartAt = start;
                    }
                }
            }
            // Stored by numId, replacing any earlier num with the same id.
            this.numberingDefinitions.SetNum(numId, new ListStyleInstance(abstractNumStyle, listLevels));
        }

        /// <summary>
        /// The override's own ilvl decides the slot; an ilvl inside a nested lvl is read but not
        /// used for placement. The returned level is null when there is no lvl child.
        /// </summary>
        private KeyValuePair<int, ListLevelFormatData> ReadNumberingLevelDefinitionOverride(XElement lvlOverride, out int ilvl, out int? startOverride, out string pStyle, out string pPrStyle, out string rPrStyle)
        {
            // part 1, 17.9.8, p. 912
            startOverride = null;
            pStyle = null;
            pPrStyle = null;
            rPrStyle = null;
            ilvl = XConvert.ToInt32(lvlOverride.GetWmlValAttribute("ilvl"));

            ListLevelFormatData listLevel = null;

            foreach (XElement child in lvlOverride.Elements())
            {
                if (child.NameEqualsTo(Namespaces.Wml, "startOverride"))
                {
                    startOverride = XConvert.ToInt32(child.GetWmlValAttribute("val"));
                }
                else if (child.NameEqualsTo(Namespaces.Wml, "lvl"))
                {
                    KeyValuePair<int, ListLevelFormatData> lvl = ReadNumberingLevelDefinition(child, out pStyle, out pPrStyle, out rPrStyle);
                    listLevel = lvl.Value;
                }
            }

            return new KeyValuePair<int, ListLevelFormatData>(ilvl, listLevel);
        }

        /// <summary>
        /// Unrecognised or missing values give the enum's default value.
        /// </summary>
        private static ListStyleType ConvertToListStyleType(string value)
        {
            // part 1, 17.9.10, p. 913
            switch (value)
            {
                case "multilevel":
                    return ListStyleType.Multilevel;
                case "hybridMultilevel":
                    return ListStyleType.HybridMultilevel;
                case "multilevel 309":
                    return ListStyleType.Multilevel309;
                default:
                    return default(ListStyleType);
            }
        }


        /// <summary>
        /// Inverse of ConvertFromNumberStyle for the ten supported formats; anything else reads as
        /// None, which is written back as "none".
        /// </summary>
        public static NumberStyle ConvertToNumberStyle(string value)
        {
            switch (value)
            {
                case "bullet":
                    return NumberStyle.Bullet;
                case "chicago":
                    return NumberStyle.Chicago;
                case "chineseLegalSimplified":
                    return NumberStyle.ChineseLegalSimplified;
                case "chineseCounting":
                    return NumberStyle.ChineseCounting;
                case "chineseCountingThousand":
                    return NumberStyle.ChineseCountingThousand;
                case "circleNumDigit":
                    return NumberStyle.CircleNumDigit;
                case "custom":
                    return NumberStyle.Custom;
                case "decimal":
                    return NumberStyle.Decimal;
                case "decimalZero":
                    return NumberStyle.DecimalZero;
                case "decimalEnclosedCircle":
                    return NumberStyle.DecimalEnclosedCircle;
                default:
                    // other number styles are not supported
                    return NumberStyle.None;
            }
        }

        /// <summary>
        /// Missing or unknown suffixes default to Tab.
        /// </summary>
        private static ListTrailingCharacter ConvertToListTrailingCharacter(string value)
        {
            switch (value)
            {
                case "space":
                    return ListTrailingCharacter.Space;
                case "nothing":
                    return ListTrailingCharacter.Nothing;
                case "tab":
                    return ListTrailingCharacter.Tab;
                default:
                    return ListTrailingCharacter.Tab;
            }
        }

        #region IDrawingReaderContext Member

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        bool IDrawingReaderContext.PreserveUnsupportedFeatures
        {
            get { return this.readContext.PreserveUnsupportedFeatures; }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        DocumentModel IDrawingReaderContext.Document
        {
            get { return this.readContext.Document; }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        IDictionary<string, string> IDrawingReaderContext.VmlShapeTypes
        {
            get { return this.readContext.VmlShapeTypes; }
        }

        void IDrawingReaderContext.UnsupportPreservedRelationships(string preservedXml)
        {
            Relationship.Unsupport(this.readContext.Document, this.readContext.Part, preservedXml);
        }

        /// <summary>
        /// Pictures are not loaded through this context; null is returned for any relationship id.
        /// </summary>
        Picture IDrawingReaderContext.ReadPictureStream(string rid)
        {
            // noop
            return null;
        }

        /// <summary>
        /// Text boxes are not built through this context either.
        /// </summary>
        TextBox IDrawingReaderContext.ReadTextBoxBlocks(XElement textbox)
        {
            return null;
        }
        #endregion
    }
}
