/*
 * Writes the WordprocessingML numbering content for a binary Word document. Apply first emits one
 * w:abstractNum per list in the list table, with its id, nsid, template, multi-level type and
 * levels, where WriteListLevel writes each w:lvl. It then emits one w:num per list format override
 * in the document's LFOT whose lsid matches a list, found with FindIndexbyId, together with any
 * level overrides. All abstractNum elements are written before any num element, the order the
 * numbering part expects. GetNumberFormat and getLvlText turn the binary number format code and
 * level text into their WordprocessingML forms.
 */
using System;
using System.Collections.Generic;
using External.Office.Common.Translator;
using External.Office.Drawing;

namespace External.Office.WordprocessingMLMapping
{
    /// <summary>
    /// Represents a mapping for the numbering.
    /// </summary>
    /// <remarks>Word 97-2000 (9.0) Final product: The protected view will breif describe the binary file format, 
    /// for complete information on file formats, look in Microsoft Office Word binary file format specifications in the microsoft site.
    /// </remarks>
    internal partial class NumberingMapping : AbstractOpenXmlMapping
    {
        /// <summary>
        /// Applies the all values to the document mapping.
        /// </summary>
        public void Apply(Doc.ListTable rglst)
        {
            /*
             <w:numbering>	//numbering.xml
				  <w:abstractNum w:abstractNumId="0">...</w:abstractNum>
				  <w:abstractNum w:abstractNumId="1">...</w:abstractNum>
				  <w:num w:numId="1">
					<w:abstractNumId w:val="0"/>
				  </w:num>
				  <w:num w:numId="2">
					<w:abstractNumId w:val="1"/>
				  </w:num>
			 </w:numbering
             */
            foreach (Doc.ListData lstf in rglst)
            {
                // The abstractNumId is the list's lsid in decimal, while nsid below writes the
                // same lsid in hexadecimal. The num elements written later point back through the
                // decimal lsid, so both places must format it the same way.
                _writer.WriteStartElement("w", "abstractNum", OpenXmlNamespaces.WordprocessingML);
                _writer.WriteAttributeString("w", "abstractNumId", OpenXmlNamespaces.WordprocessingML, lstf.lsid.ToString());

                _writer.WriteStartElement("w", "nsid", OpenXmlNamespaces.WordprocessingML);
                _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, lstf.lsid.ToString("X"));
                _writer.WriteEndElement();

                _writer.WriteStartElement("w", "tmpl", OpenXmlNamespaces.WordprocessingML);
                _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, lstf.tplc.ToString("X"));
                _writer.WriteEndElement();

                // The start and end of multiLevelType are written in every case, so an Mltid other
                // than 4096, 8192 or 16384 leaves the element without a val attribute.
                _writer.WriteStartElement("w", "multiLevelType", OpenXmlNamespaces.WordprocessingML);
                
                switch (lstf.Mltid)
                {
                    case 4096: _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, "hybridMultilevel"); break;
                    case 8192: _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, "multilevel"); break;
                    case 16384: _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, "singleLevel"); break;
                }

                _writer.WriteEndElement();
                // A simple list (fSimpleList == 1) gets one level and every other list gets nine,
                // so a non-simple list must hold at least nine entries in Levels.
                for (int j = 0; j < (lstf.fSimpleList!=1?9:1); j++)
                {
                    WriteListLevel(lstf.Levels[j], j, lstf);
                }
                // Closes the abstractNum that was opened for this list.
                _writer.WriteEndElement();
            }

            //MS-WORD list overrides.
            foreach (Doc.ListFormatOverride lfo in doc.LFOT)
            {
                // An override whose lsid matches no list is skipped and gets no num element. Its
                // numId is still counted by position, so skipped entries leave gaps: if the second
                // of three overrides is skipped, numIds 1 and 3 are written.
                int index = FindIndexbyId(rglst, lfo.lsid);

                if (index >= 0)
                {
                    _writer.WriteStartElement("w", "num", OpenXmlNamespaces.WordprocessingML);
                    // numId is the override's 1-based position in LFOT, so the third override gets
                    // numId 3.
                    _writer.WriteAttributeString("w", "numId", OpenXmlNamespaces.WordprocessingML, (doc.LFOT.IndexOf(lfo) + 1).ToString());
                    _writer.WriteStartElement("w", "abstractNumId", OpenXmlNamespaces.WordprocessingML);
                    // This equals lfo.lsid, because index was found by matching that lsid, and it
                    // names the abstractNum written above.
                    _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, rglst[index].lsid.ToString());
                    _writer.WriteEndElement();

                    // Writes one lvlOverride per override level, keyed by the level number stored
                    // in lfoData.ilvl.
                    foreach (Doc.ListOverrideLevel lol in lfo.listOverrideLevel)
                    {
                        _writer.WriteStartElement("w", "lvlOverride", OpenXmlNamespaces.WordprocessingML);
                        _writer.WriteAttributeString("w", "ilvl", OpenXmlNamespaces.WordprocessingML, lol.lfoData.ilvl.ToString());
                        // A start override is written only when fStartAt is positive. startAt is
                        // cast to ushort first, so it is printed as an unsigned 16-bit number.
                        if (lol.lfoData.fStartAt > 0)
                        {
                            _writer.WriteStartElement("w", "startOverride", OpenXmlNamespaces.WordprocessingML);
                            _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, ((ushort)(lol.lfoData.startAt)).ToString());
                            _writer.WriteEndElement();
                        }
                        _writer.WriteEndElement();
                    }
                    _writer.WriteEndElement();
                }
            }
        }

        /// <summary>
        /// Writes one w:lvl for level j. The tplc value comes from the list, not the level, so
        /// every level of a list gets the same value. A level is marked tentative only when the
        /// list is simple.
        /// </summary>
        private void WriteListLevel(Doc.ListLevel lvl, int j, Doc.ListData lstf)
        {
            _writer.WriteStartElement("w", "lvl", OpenXmlNamespaces.WordprocessingML);

            _writer.WriteAttributeString("w", "ilvl", OpenXmlNamespaces.WordprocessingML, j.ToString());

            _writer.WriteStartElement("w", "tplc", OpenXmlNamespaces.WordprocessingML);
            _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, lstf.tplc.ToString("X"));
            _writer.WriteEndElement();

            _writer.WriteStartElement("w", "tentative", OpenXmlNamespaces.WordprocessingML);
            if (lstf.fSimpleList == 1)
                _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, "1");
            else
                _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, "0");
            _writer.WriteEndElement();

            _writer.WriteStartElement("w", "start", OpenXmlNamespaces.WordprocessingML);
            // The start number and the number format come from the level itself, not from the
            // list.
            _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, lvl.iStartAt.ToString());
            _writer.WriteEndElement();

            _writer.WriteStartElement("w", "numFmt", OpenXmlNamespaces.WordprocessingML);
            _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, GetNumberFormat(lvl.nfc));
            _writer.WriteEndElement();

            _writer.WriteStartElement("w", "lvlText", OpenXmlNamespaces.WordprocessingML);

            {
                // Joins the characters of xst into one string. If the result is empty, lvlText is
                // written with no val attribute.
                string lvlText = "";
                foreach (char c in lvl.xst)
                {
                    lvlText += c;
                }
                if (lvlText.Length > 0)
                    _writer.WriteAttributeString("w", "val", OpenXmlNamespaces.WordprocessingML, getLvlText(lvlText));
            }

            _writer.WriteEndElement();

            _writer.WriteEndElement();
        }

        /// <summary>
        /// A linear search that returns the index of the first list whose lsid equals id, or -1
        /// when none matches or the list is empty.
        /// </summary>
        public static int FindIndexbyId(List<Doc.ListData> list, int id)
        {
            for (int i = 0; i < list.Count; i++)
            {
                if (list[i].lsid == id)
                    return i;
            }

            return -1;
        }

        private string getLvlText(string numberText)
        {
            int level = -1;

            foreach (char c in numberText)
            {
                level = (int)c;
                if (level >= 0 && level < 9)
                {
                    numberText = numberText.Replace(c.ToString(), "%" + (char)(level + 49));
                }
            }
            return numberText;
        }

        /// <summary>
        /// Maps the binary number format code nfc to a WordprocessingML numFmt value. Codes 0 to 48
        /// each have their own name; for example, 23 gives "bullet" and 47 gives "none".
        /// </summary>
        public static string GetNumberFormat(int nfc) 
        {
            switch (nfc) 
            {
                case 0:
                    return "decimal";
                case 1:
                    return "upperRoman";
                case 2:
                    return "lowerRoman";
                case 3:
                    return "upperLetter";
                case 4:
                    return "lowerLetter";
                case 5:
                    return "ordinal";
                case 6:
                    return "cardinalText";
                case 7:
                    return "ordinalText";
                case 8:
                    return "hex";
                case 9:
                    return "chicago";
                case 10:
                    return "ideographDigital";
                case 11:
                    return "japaneseCounting";
                case 12:
                    return "aiueoFullWidth";
                case 13:
                    return "iroha";
                case 14:
                    return "decimalFullWidth";
                case 15:
                    return "decimalHalfWidth";
                case 16:
                    return "japaneseLegal";
                case 17:
                    return "japaneseDigitalTenThousand";
                case 18:
                    return "decimalEnclosedCircle";
                case 19:
                    return "decimalFullWidth2";
                case 20:
                    return "aiueoFullWidth2";
                case 21:
                    return "irohaFullWidth";
                case 22:
                    return "decimalZero";
                case 23:
                    return "bullet";
                case 24:
                    return "ganada";
                case 25:
                    return "chosung";
                case 26:
                    return "decimalEnclosedFullstop";
                case 27:
                    return "decimalEnclosedParen";
                case 28:
                    return "decimalEnclosedCircleChinese";
                case 29:
                    return "ideographEnclosedCircle";
                case 30:
                    return "ideographTraditional";
                case 31:
                    return "ideographZodiac";
                case 32:
                    return "ideographZodiacTraditional";
                case 33:
                    return "taiwaneseCounting";
                case 34:
                    return "ideographLegalTraditional";
                case 35:
                    return "taiwaneseCountingThousand";
                case 36:
                    return "taiwaneseDigital";
                case 37:
                    return "chineseCounting";
                case 38:
                    return "chineseLegalSimplified";
                case 39:
                    return "chineseCountingThousand";
                case 40:
                    return "koreanDigital";
                case 41:
                    return "koreanCounting";
                case 42:
                    return "koreanLegal";
                case 43:
                    return "koreanDigital2";
                case 44:
                    return "vietnameseCounting";
                case 45:
                    return "russianLower";
                case 46:
                    return "russianUpper";
                case 47:
                    return "none";
                case 48:
                    return "numberInDash";
                // Any code outside 0 to 48, negative ones included, falls back to "decimal", the
                // same result as code 0.
                default:
                    return "decimal";
            }
        }

    }
}
