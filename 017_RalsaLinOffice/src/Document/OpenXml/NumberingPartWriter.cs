/*
 * Serializes the document's numbering definitions into the WordprocessingML numbering part,
 * together with that part's relationships. The static Write entry point skips the part when there
 * are no definitions. Otherwise it builds one writer instance inside the part callback, emits
 * picture bullets, abstract list definitions and list instances in that order, and then writes the
 * relationships gathered along the way. Picture bullets are drawn as VML through DrawingWriter,
 * which calls back into this class's IDrawingWriterContext members to save images and charts,
 * allocate drawing ids and reuse VML shape types. Abstract lists and the level overrides on list
 * instances share the same level writer.
 */
#region References

#region System
using System;
using System.IO;
using System.Diagnostics;
using System.Collections;
using System.Collections.Generic;
#endregion

#region Torlavo
using RalsaLin.Office.Collections;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.OpenXml.Preservation;
#endregion

#endregion

namespace RalsaLin.Office.Document.OpenXml {
    /// <summary>
    /// Writes numbering definitions to word/numbering.xml.
    /// </summary>
	internal sealed class NumberingPartWriter : RalsaLin.Office.Document.OpenXml.Drawing.IDrawingWriterContext {
        /// <summary>
        /// Shared save state for the whole package; style ids, drawing ids, VML shape types and
        /// picture and chart saving all go through it.
        /// </summary>
        private readonly WriteContext writeContext;
        private readonly NumberingDefinitionsOut numberingDefinitions;
        /// <summary>
        /// Relationships created while this part is written, such as picture or chart targets saved
        /// by drawing callbacks. It starts empty and is written out only after the part's XML is
        /// finished.
        /// </summary>
        private readonly IList<KeyValuePair<string, Relationship>> rels = new List<KeyValuePair<string, Relationship>>();
        /// <summary>
        /// One map per part instance, handed to every SavePictureStream call from this part, so all
        /// pictures saved for numbering see the same entries.
        /// </summary>
        private readonly IDictionary<string, string> pathToRid = new Dictionary<string, string>();

        public System.Collections.Generic.IList<System.Collections.Generic.KeyValuePair<string, Relationship>> Relationships { get { return this.rels; } }
        /// <summary>
        /// Drawing code writes to the package writer's current stream, not to a stream owned by
        /// this class.
        /// </summary>
        public System.IO.Stream Stream { get { return this.writeContext.PackageWriter.Stream; } }

        /// <summary>
        /// Entry point for the numbering part. An empty definition set produces no part at all, so
        /// nothing should reference numbering.xml in that case.
        /// </summary>
        public static void Write(WriteContext writeContext) {
            if (writeContext.NumberingDefinitions.IsEmpty)
                return;

            writeContext.WriteOpenXmlPart("numbering", "/word/numbering.xml",
                "application/vnd.openxmlformats-officedocument.wordprocessingml.numbering+xml",
                (writer) => {
                // The instance is created inside the callback so that its relationship list is
                // filled while this part is being written.
                var writePart = new NumberingPartWriter(writeContext, writeContext.NumberingDefinitions);
                writePart.WriteNumberingDefinitions(writer);
                // Must follow WriteNumberingDefinitions, because picture bullets add their
                // relationships to rels only while they are drawn.
                writeContext.WriteRelationships(writePart.rels, "/word/numbering.xml");
            }, true
            );
        }

        private NumberingPartWriter(WriteContext writeContext, NumberingDefinitionsOut numberingDefinitions) {
            this.writeContext = writeContext;
            this.numberingDefinitions = numberingDefinitions;
        }

        /// <summary>
        /// Charts reached from drawings in this part are saved against this part's relationship
        /// list. An empty read-only map is passed as the third argument.
        /// </summary>
        string RalsaLin.Office.Document.OpenXml.Drawing.IDrawingWriterContext.WriteExcelChart(Chart chart) {
            return this.writeContext.SaveChart(chart, this.rels, ReadOnlyDictionary<string, Relationship>.Empty);
        }

        /// <summary>
        /// Each collection maps the object to its numeric id, so Key is the definition and Value is
        /// the id. The element order of picture bullets, then abstractNum, then num follows the
        /// order the WordprocessingML schema requires inside w:numbering.
        /// </summary>
        private void WriteNumberingDefinitions(XWriter writer) {
            writer.WriteStartElement("w:numbering");
            OpenXmlWriterHelper.WriteXmlDeclaration(writer, @"xmlns:wpc=""http://schemas.microsoft.com/office/word/2010/wordprocessingCanvas""
xmlns:mc=""http://schemas.openxmlformats.org/markup-compatibility/2006""
xmlns:o=""urn:schemas-microsoft-com:office:office""
xmlns:r=""http://schemas.openxmlformats.org/officeDocument/2006/relationships""
xmlns:m=""http://schemas.openxmlformats.org/officeDocument/2006/math""
xmlns:v=""urn:schemas-microsoft-com:vml""
xmlns:wp14=""http://schemas.microsoft.com/office/word/2010/wordprocessingDrawing""
xmlns:wp=""http://schemas.openxmlformats.org/drawingml/2006/wordprocessingDrawing""
xmlns:w10=""urn:schemas-microsoft-com:office:word""
xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""
xmlns:w14=""http://schemas.microsoft.com/office/word/2010/wordml""
xmlns:wpg=""http://schemas.microsoft.com/office/word/2010/wordprocessingGroup""
xmlns:wpi=""http://schemas.microsoft.com/office/word/2010/wordprocessingInk""
xmlns:wne=""http://schemas.microsoft.com/office/word/2006/wordml""
xmlns:wps=""http://schemas.microsoft.com/office/word/2010/wordprocessingShape""
mc:Ignorable=""w14 wp14""");

            // NumPicBullets
            foreach (var numPicBullet in this.numberingDefinitions.NumPicBullets)
                WritePictureNumberingSymbolDefinition(writer, numPicBullet.Value, numPicBullet.Key);
            // AbstractNums
            foreach (var abstractNum in this.numberingDefinitions.AbstractNums)
                WriteAbstractNumberingDefinition(writer, abstractNum.Value, abstractNum.Key);

            // Nums
            foreach (var num in this.numberingDefinitions.Nums)
                WriteNumberingDefinitionInstance(writer, num.Value, num.Key);

            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes one w:numPicBullet with the picture rendered as VML, so a level can refer to it
        /// by numPicBulletId.
        /// </summary>
        private void WritePictureNumberingSymbolDefinition(XWriter writer, int numPicBulletId, Picture numPicBullet) {
            writer.WriteStartElement("w:numPicBullet");
            writer.WriteAttribute("w:numPicBulletId", numPicBulletId);

            DrawingWriter.Write(writer, numPicBullet, this, MarkupLanguage.VML);

            writer.WriteEndElement();
        }

        /// <summary>
        /// The nsid and tmpl values are written with the X8 format, eight uppercase hex digits, so
        /// 255 becomes 000000FF. styleLink is looked up from this list itself and numStyleLink from
        /// its BaseStyle.
        /// </summary>
        private void WriteAbstractNumberingDefinition(XWriter writer, int abstractNumId, ListStyle abstractNum) {
            writer.WriteStartElement("w:abstractNum");
            writer.WriteAttribute("w:abstractNumId", abstractNumId);
            writer.WriteElementValueAttribute("w:nsid", abstractNum.Identifier, "X8");
            writer.WriteElementValueAttribute("w:multiLevelType", ConvertFromListStyleType(abstractNum.ListType));
            writer.WriteElementValueAttribute("w:tmpl", abstractNum.TemplateCode, "X8");
            writer.WriteElementValueAttribute("w:name", abstractNum.ListName);
            writer.WriteElementValueAttribute("w:styleLink", writeContext.StyleDefinitions.GetStyleId(abstractNum));
            writer.WriteElementValueAttribute("w:numStyleLink", writeContext.StyleDefinitions.GetStyleId(
                abstractNum.BaseStyle));

            // Null slots are skipped, but the array index is kept as w:ilvl. An array holding
            // entries only at 0 and 2 therefore writes levels 0 and 2, with no level 1.
            for (int ilvl = 0; ilvl < abstractNum.lvl.Length; ilvl++) {
                var lvl = abstractNum.lvl[ilvl];

                if (lvl != null)
                    WriteNumberingLevelDefinition(writer, ilvl, lvl);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// Writes one w:lvl. It is used both for abstract list levels and for the full level inside
        /// a lvlOverride.
        /// </summary>
        private void WriteNumberingLevelDefinition(XWriter writer, int ilvl, ListLevelFormatData lvl) {
            writer.WriteStartElement("w:lvl");
            writer.WriteAttribute("w:ilvl", ilvl);
            writer.WriteAttribute("w:tplc", lvl.Tplc, "X8");
            writer.WriteAttribute("w:tentative", lvl.Tentative);

            writer.WriteElementValueAttribute("w:start", lvl.Start);
            // numFmt is emitted if any one of its three inputs is set. For w:val the raw NumFmtVal
            // string wins, then the converted NumFmt, then decimal. With only NumFmtFormat set,
            // the element is written with val="decimal".
            if (lvl.NumFmtVal != null || lvl.NumFmt != null || lvl.NumFmtFormat != null) {
                writer.WriteStartElement("w:numFmt");
                writer.WriteAttribute("w:val", lvl.NumFmtVal ?? ConvertFromNumberStyle(
                    lvl.NumFmt ?? NumberStyle.Decimal));
                writer.WriteAttribute("w:format", lvl.NumFmtFormat);
                writer.WriteEndElement();
            }

            writer.WriteElementValueAttribute("w:lvlRestart", lvl.LvlRestart);
            writer.WriteElementValueAttribute("w:pStyle", writeContext.StyleDefinitions.GetStyleId(lvl.PStyle));
            writer.WriteElementValueAttribute("w:isLgl", lvl.IsLgl);
            writer.WriteElementValueAttribute("w:suff", ConvertFromListTrailingCharacter(lvl.Suff));

            // lvlText is written when either the text or its null flag is present, so a level can
            // carry the null flag without any text.
            if (lvl.LvlText != null || lvl.LvlTextNull != null) {
                writer.WriteStartElement("w:lvlText");
                writer.WriteAttribute("w:val", lvl.LvlText);
                writer.WriteAttribute("w:null", lvl.LvlTextNull);
                writer.WriteEndElement();
            }

            // The picture bullet reference is turned into the numeric id assigned in the numbering
            // definitions, which matches the w:numPicBullet written earlier.
            if (lvl.LvlPicBullet != null)
                writer.WriteElementValueAttribute("w:lvlPicBulletId",
                    numberingDefinitions.GetNumPicBulletId(lvl.LvlPicBullet));

            if (lvl.LvlJc != null)
                writer.WriteElementValueAttribute("w:lvlJc", OpenXmlConvert.FromHorizontalAlignment(
                    lvl.LvlJc.Value));

            if (lvl.PPr != null) {
                OpenXmlWriterHelper.WriteParagraphFormat(writer, lvl.PPr, LineSpacingRule.AtLeast, null,
                    null, writeContext, null, null, false, null, null, null);
            }

            if (lvl.RPr != null)
                OpenXmlWriterHelper.WriteCharacterFormat(writer, lvl.RPr, null,
                    writeContext.StyleDefinitions.Styles, false);

            // Level data kept in Tag as PreservedListLevelData is appended verbatim as raw XML,
            // after all the generated children and just before w:lvl closes.
            var preserved = lvl.Tag as PreservedListLevelData;

            if (preserved != null)
                writer.WriteRaw(preserved.Content);

            writer.WriteEndElement();
        }

        /// <summary>
        /// Links a concrete list instance to its abstract definition through the id the numbering
        /// definitions assign to num.style. It then writes any per-level overrides.
        /// </summary>
        private void WriteNumberingDefinitionInstance(XWriter writer, int numId, ListStyleInstance num) {
            writer.WriteStartElement("w:num");
            writer.WriteAttribute("w:numId", numId);
            writer.WriteElementValueAttribute("w:abstractNumId",
                numberingDefinitions.GetAbstractNumId(num.style));

            // As with abstract levels, null override slots are skipped and the slot index becomes
            // the override's w:ilvl.
            for (int ilvl = 0; ilvl < num.lvlOverride.Length; ilvl++) {
                var lvlOverride = num.lvlOverride[ilvl];

                if (lvlOverride != null)
                    WriteNumberingLevelDefinitionOverride(writer, ilvl, lvlOverride.startOverride,
                        lvlOverride.lvl);
            }
            writer.WriteEndElement();
        }

        /// <summary>
        /// An override can carry only a new start value, only a replacement level, or both. The
        /// nested w:lvl reuses the same ilvl.
        /// </summary>
        private void WriteNumberingLevelDefinitionOverride(XWriter writer, int ilvl,
            int? startOverride, ListLevelFormatData lvl) {
            writer.WriteStartElement("w:lvlOverride");
            writer.WriteAttribute("w:ilvl", ilvl);
            writer.WriteElementValueAttribute("w:startOverride", startOverride);

            if (lvl != null)
                WriteNumberingLevelDefinition(writer, ilvl, lvl);

            writer.WriteEndElement();
        }

        /// <summary>
        /// A null type returns null. Any enum value outside the three handled cases throws the
        /// exception built by OpenXmlConvert.NotSupported.
        /// </summary>
        private static string ConvertFromListStyleType(ListStyleType? value) {
            if (value != null) {
                switch (value.Value) {
                    case ListStyleType.SingleLevel:
                        return "singleLevel";
                    case ListStyleType.MultiLevel:
                        return "multilevel";
                    case ListStyleType.HybridMultiLevel:
                        return "hybridMultilevel";
                    default:
                        throw OpenXmlConvert.NotSupported(value.Value);
                }
            }

            return null;
        }

        /// <summary>
        /// Eleven number styles are mapped to their WordprocessingML names. Any other value throws
        /// instead of falling back to a default.
        /// </summary>
        public static string ConvertFromNumberStyle(NumberStyle value) {
            switch (value) {
                case NumberStyle.Decimal:
                    return "decimal";
                case NumberStyle.UpperRoman:
                    return "upperRoman";
                case NumberStyle.LowerRoman:
                    return "lowerRoman";
                case NumberStyle.UpperLetter:
                    return "upperLetter";
                case NumberStyle.LowerLetter:
                    return "lowerLetter";
                case NumberStyle.Bullet:
                    return "bullet";
                case NumberStyle.None:
                    return "none";
                case NumberStyle.Chicago:
                    return "chicago";
                case NumberStyle.JapaneseCounting:
                    return "japaneseCounting";
                case NumberStyle.DecimalZero:
                    return "decimalZero";
                case NumberStyle.ChineseCounting:
                    return "chineseCounting";
                default:
                    throw OpenXmlConvert.NotSupported(value);
            }
        }

        /// <summary>
        /// A null trailing character returns null. Values other than tab, space and nothing throw.
        /// </summary>
        private static string ConvertFromListTrailingCharacter(ListTrailingCharacter? value) {
            if (value != null) {
                switch (value.Value) {
                    case ListTrailingCharacter.Tab:
                        return "tab";
                    case ListTrailingCharacter.Space:
                        return "space";
                    case ListTrailingCharacter.Nothing:
                        return "nothing";
                    default:
                        throw OpenXmlConvert.NotSupported(value.Value);
                }
            }

            return null;
        }

        #region IDrawingWriterContext Members

        /// <summary>
        /// Shape types come from the shared write context, so VML bullets in this part use the same
        /// shape type table as the rest of the package.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDictionary<string, string> IDrawingWriterContext.VmlShapeTypes { get { return this.writeContext.VmlShapeTypes; } }

        /// <summary>
        /// Ids come from the package-wide DrawingIdManager rather than a counter kept per part.
        /// </summary>
        int IDrawingWriterContext.GetNextAvailableDrawingId() {
            return this.writeContext.DrawingIdManager.GetNextAvailableId();
        }

        /// <summary>
        /// Saves the picture's data through the write context, passing this part's path map and
        /// relationship list so the returned id refers to a relationship of numbering.xml.
        /// </summary>
        string IDrawingWriterContext.SavePictureStream(Picture picture) {
            return this.writeContext.SavePictureStream(picture, this.pathToRid, this.rels, ReadOnlyDictionary<string, Relationship>.Empty);
        }

        /// <summary>
        /// Text box content is ignored here, so any text box blocks inside a picture bullet are
        /// dropped from the output.
        /// </summary>
        void IDrawingWriterContext.WriteTextBoxContentBlocks(XWriter writer, BlockCollection textBoxBlocks) {
            // no block content in this part
        }
        #endregion
    }
}
