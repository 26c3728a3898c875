/*
 * Reads and writes composite font family XML. Deserialize creates a reader through
 * Xml.CreateReader and dispatches on the root element. A FontFamily root is parsed directly. A
 * FontFamilyCollection root is searched for the first node whose OS attribute names a Windows
 * version no newer than the running one. ReadFontFamilyElement reads the root's attributes first
 * and then its property elements, handing each child to a Read* helper that leaves the reader just
 * past that child. Serialize mirrors this through the Write* helpers, which omit zero numbers,
 * empty strings and empty optional collections, matching the readers' defaults. Attributes in the
 * xml and xmlns namespaces are ignored. Anything else unrecognised in the composite-font namespace
 * raises a FormatException built by the Xml helpers.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using RalsaLin.Collections;
using RalsaLin.Drawing.Text.Fonts.IO;

namespace RalsaLin.Drawing.Text.Fonts.CompositeFamily.IO
{
    internal sealed class CompositeFamilyFontSerializer : FontSerializer
    {
        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        static readonly string[] supportedFileExtensions = new[] { ".COMPOSITEFONT" };

        public override IEnumerable<string> SupportedFileExtensions
        {
            get
            {
                return supportedFileExtensions;
            }
        }

        /// <summary>
        /// The stream is disposed once parsing returns or throws. The FontFile is passed through so
        /// the resulting font refers back to it.
        /// </summary>
        public override Font Deserialize(FontFile file)
        {
            using (Stream stream = file.Open())
            {
                return Deserialize(stream, file);
            }
        }

        /// <summary>
        /// Declared with new, so it hides an inherited Deserialize of the same shape and returns
        /// the concrete type. It throws a FormatException when the root is neither FontFamily nor
        /// FontFamilyCollection in the composite-font namespace.
        /// </summary>
        public static new CompositeFamilyFont Deserialize(Stream stream, FontFile file)
        {
            // The reader is created with CloseInput off, so disposing it leaves the caller's
            // stream open for the caller to dispose.
            using (XmlReader reader = Xml.CreateReader(stream))
            {
                // Unlike System.Windows.Markup.XamlReader, XmlReader does not automatically position before the root element.
                if (reader.IsStartElement(Xml.FontFamilyElement, Xml.CompositeFontNamespace))
                {
                    return ReadFontFamilyElement(reader, file);
                }
                else if (reader.IsStartElement(Xml.FontFamilyCollectionElement, Xml.CompositeFontNamespace))
                {
                    // For backwards compat with Win7, we support this deprecated element type.

                    OperatingSystem os = Environment.OSVersion;
                    // On non-NT platforms no node is examined, so a collection root always ends in
                    // the exception below.
                    if (os.Platform == PlatformID.Win32NT)
                    {
                        // Walks every node in document order, nested ones included, and the first
                        // match wins. On 6.1.7601, a node with OS="Windows8" (6.2.9200) is passed
                        // over, while a later OS="Windows7" (6.1.7600) matches. If Windows7 came
                        // first, it would also win on Windows 8.
                        while (reader.Read())
                        {
                            Version version;
                            if (reader.TryGetWindowsOSVersion(out version))
                            {
                                // CompareTo >= 0 means the running OS is the same as or later than
                                // the version the attribute names.
                                if (os.Version.CompareTo(version) >= 0)
                                {
                                    return ReadFontFamilyElement(reader, file);
                                }
                            }
                        }
                    }

                    // Reached when nothing matched or the platform is not NT. The message includes
                    // the running OS description.
                    throw reader.Fail(
                        String.Format(
                            "No {0} element found in {1} that matches current {2} or greater: {3}",
                            Xml.FontFamilyElement,
                            Xml.FontFamilyCollectionElement,
                            "OS",
                            os));
                }
                else
                {
                    throw reader.FailUnknownElement();
                }
            }
        }

        /// <summary>
        /// Writes a single FontFamily root. The writer leaves the stream open, and disposing it
        /// flushes the output.
        /// </summary>
        public static void Serialize(Stream stream, CompositeFamilyFont font)
        {
            using (XmlWriter writer = Xml.CreateWriter(stream))
            {
                WriteFontFamilyElement(writer, font);
            }
        }

        /// <summary>
        /// The reader must be on the FontFamily start tag and ends just past its end tag. At least
        /// one family name and one family map are required. Typefaces are optional and become an
        /// empty array when absent.
        /// </summary>
        static CompositeFamilyFont ReadFontFamilyElement(XmlReader reader, FontFile file)
        {
            // Missing Baseline or LineSpacing stays 0.0, which the writer omits, so absent and
            // zero survive a round trip the same way.
            double baseline = 0.0, lineSpacing = 0.0;
            Dictionary<Language, string> familyNames = null;
            List<CanonicalTypeface> familyTypefaces = null;
            List<FontFamilyMap> familyMaps = null;

            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    // Unqualified attributes count as composite-font ones. OS is accepted and
                    // ignored here because it only matters when choosing among collection entries.
                    if (reader.IsCompositeFontAttribute())
                    {
                        switch (reader.LocalName)
                        {
                            case Xml.BaselineAttribute:
                                baseline = reader.GetAttributeAsDouble();
                                break;
                            case Xml.LineSpacingAttribute:
                                lineSpacing = reader.GetAttributeAsDouble();
                                break;
                            default:
                                if (reader.LocalName != Xml.OSAttribute)
                                {
                                    throw reader.FailUnknownAttribute();
                                }
                                break;
                        }
                    }
                    else if (!reader.IsIgnorableAttribute())
                    {
                        // Attributes in any other namespace are rejected unless they are xml or
                        // xmlns attributes.
                        throw reader.FailUnknownAttribute();
                    }
                }
                while (reader.MoveToNextAttribute());

                // Returns from the attribute to the element so that IsEmptyElement and Read act on
                // the element itself.
                reader.MoveToElement();
            }

            // An empty FontFamily is consumed here and then fails the family-name check below.
            if (reader.IsEmptyElement)
            {
                reader.Read();
            }
            else
            {
                reader.Read();
                // MoveToContent steps over whitespace nodes, which the reader settings keep. The
                // loop ends at the FontFamily end tag.
                while (reader.MoveToContent() != XmlNodeType.EndElement)
                {
                    if (reader.NodeType == XmlNodeType.Element && reader.NamespaceURI == Xml.CompositeFontNamespace)
                    {
                        // Captured before Read moves off the element, because IsEmptyElement
                        // describes only the current node.
                        bool isEmptyElement = reader.IsEmptyElement;
                        switch (reader.LocalName)
                        {
                            case Xml.FamilyNamesPropertyElement:
                                // Property elements may carry only xml or xmlns attributes.
                                reader.VerifyNoAttributes();
                                reader.Read();
                                if (!isEmptyElement)
                                {
                                    // A second FamilyNames block replaces the first block's
                                    // dictionary. A language repeated within one block makes
                                    // Dictionary.Add throw ArgumentException.
                                    familyNames = new Dictionary<Language, string>();
                                    // Stops at the first node that is not a System String start
                                    // element. ReadEndElement then requires the property's end
                                    // tag, so any other element inside the block fails.
                                    while (reader.IsStartElement(Xml.StringElement, Xml.SystemNamespace))
                                    {
                                        var entry = ReadFamilyNameElement(reader);
                                        familyNames.Add(entry.Key, entry.Value);
                                    }
                                    reader.ReadEndElement();
                                }
                                break;
                            case Xml.FamilyTypefacesPropertyElement:
                                reader.VerifyNoAttributes();
                                reader.Read();
                                if (!isEmptyElement)
                                {
                                    familyTypefaces = new List<CanonicalTypeface>();
                                    while (reader.IsStartElement(Xml.FamilyTypefaceElement, Xml.CompositeFontNamespace))
                                    {
                                        CanonicalTypeface familyTypeface = ReadFamilyTypefaceElement(reader);
                                        int index;
                                        // A hit means another typeface already has the same style,
                                        // weight and stretch. Otherwise the returned index is
                                        // where the new typeface is inserted, so the list stays in
                                        // search order.
                                        if (familyTypefaces.BinarySearch(familyTypeface.Axes, out index))
                                        {
                                            throw new ArgumentException("A FontFamily cannot have more than one FamilyTypeface with the same Style, Weight, and Stretch.");
                                        }
                                        familyTypefaces.Insert(index, familyTypeface);
                                    }
                                    reader.ReadEndElement();
                                }
                                break;
                            case Xml.FamilyMapsPropertyElement:
                                reader.VerifyNoAttributes();
                                reader.Read();
                                if (!isEmptyElement)
                                {
                                    familyMaps = new List<FontFamilyMap>();
                                    while (reader.IsStartElement(Xml.FontFamilyMapElement, Xml.CompositeFontNamespace))
                                    {
                                        FontFamilyMap familyMap = ReadFontFamilyMapElement(reader);
                                        // Each map must pass the collection's own item check
                                        // before it is kept.
                                        FontFamilyMapCollection.VerifyItem(familyMap);
                                        // Caps the list below ushort.MaxValue. With 65533 maps
                                        // present, 65534 >= 65535 is false and the add proceeds.
                                        // With 65534 present, 65535 >= 65535 throws, so at most
                                        // 65534 maps are accepted.
                                        if (familyMaps.Count + 1 >= ushort.MaxValue)
                                        {
                                            throw new InvalidOperationException("The FontFamily cannot hold any more FamilyMaps.");
                                        }
                                        familyMaps.Add(familyMap);
                                    }
                                    reader.ReadEndElement();
                                }
                                break;
                            default:
                                throw reader.FailUnknownElement();
                        }
                    }
                    else
                    {
                        // Text, processing instructions and elements from other namespaces are
                        // skipped together with their subtrees.
                        reader.Skip();
                    }
                }
                reader.ReadEndElement();
            }

            // Checked only after the whole element has been read, so duplicates or ordering among
            // property elements do not affect this test.
            if (familyNames == null || familyNames.Count == 0)
            {
                throw reader.FailMissingElement(Xml.StringElement);
            }
            if (familyMaps == null || familyMaps.Count == 0)
            {
                throw reader.FailMissingElement(Xml.FontFamilyMapElement);
            }
            // Shrinks capacity to the final count. Typefaces stay null when their element was
            // absent or empty, and the null-coalesce below substitutes a shared empty array.
            familyTypefaces?.TrimExcess();
            familyMaps.TrimExcess();

            return new CompositeFamilyFont(baseline, lineSpacing,
                                     new LanguageSpecificStringDictionary(familyNames, true),
                                     (IList<CanonicalTypeface>)familyTypefaces ?? Empty<CanonicalTypeface>.Array, familyMaps, file);
        }

        /// <summary>
        /// Declares the default composite-font namespace and the x and System prefixes as explicit
        /// xmlns attributes. FamilyNames and FamilyMaps are always written, but the reader rejects
        /// them when empty. FamilyTypefaces is written only when non-empty, matching the reader,
        /// where it is optional.
        /// </summary>
        static void WriteFontFamilyElement(XmlWriter writer, CompositeFamilyFont font)
        {
            writer.WriteStartElement(Xml.FontFamilyElement, Xml.CompositeFontNamespace);
            writer.WriteAttribute("xmlns", string.Empty, Xml.CompositeFontNamespace);
            writer.WriteAttribute("x", Xml.XmlnsNamespace, Xml.XamlNamespace);
            writer.WriteAttribute("System", Xml.XmlnsNamespace, Xml.SystemNamespace);
            writer.WriteAttribute(Xml.BaselineAttribute, null, font.Baseline);
            writer.WriteAttribute(Xml.LineSpacingAttribute, null, font.LineSpacing);

            writer.WriteStartElement(Xml.FamilyNamesPropertyElement, Xml.CompositeFontNamespace);
            foreach (var entry in font.FamilyNames)
            {
                WriteFamilyNameElement(writer, entry);
            }
            writer.WriteEndElement();

            if (font.FamilyTypefaces.Count > 0)
            {
                writer.WriteStartElement(Xml.FamilyTypefacesPropertyElement, Xml.CompositeFontNamespace);
                foreach (var familyTypeface in font.FamilyTypefaces)
                {
                    WriteFamilyTypefaceElement(writer, familyTypeface);
                }
                writer.WriteEndElement();
            }

            writer.WriteStartElement(Xml.FamilyMapsPropertyElement, Xml.CompositeFontNamespace);
            foreach (var familyMap in font.FamilyMaps)
            {
                WriteFontFamilyMapElement(writer, familyMap);
            }
            writer.WriteEndElement();

            writer.WriteEndElement();
        }

        /// <summary>
        /// Expects a System String element with an x:Key language attribute and non-empty text.
        /// ReadElementContentAsString consumes the end tag, leaving the reader after the element.
        /// Empty text is reported as a missing String element.
        /// </summary>
        static KeyValuePair<Language, string> ReadFamilyNameElement(XmlReader reader)
        {
            Language key = null;

            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    if (reader.NamespaceURI == Xml.XamlNamespace && reader.LocalName == Xml.KeyAttribute)
                    {
                        key = reader.GetAttributeAsLanguage();
                    }
                    else if (!reader.IsIgnorableAttribute())
                    {
                        throw reader.FailUnknownAttribute();
                    }
                }
                while (reader.MoveToNextAttribute());

                reader.MoveToElement();
            }

            // Null only when no x:Key attribute was present at all.
            if (key == null)
            {
                throw reader.FailMissingAttribute(Xml.KeyAttribute);
            }

            string value = reader.ReadElementContentAsString();
            if (string.IsNullOrEmpty(value))
            {
                throw reader.FailMissingElement(Xml.StringElement);
            }

            return new KeyValuePair<Language, string>(key, value);
        }

        /// <summary>
        /// Writes the language through the Language overload of WriteAttribute, which emits its
        /// IETF tag, followed by the name as element text.
        /// </summary>
        static void WriteFamilyNameElement(XmlWriter writer, KeyValuePair<Language, string> entry)
        {
            writer.WriteStartElement(Xml.StringElement, Xml.SystemNamespace);
            writer.WriteAttribute(Xml.KeyAttribute, Xml.XamlNamespace, entry.Key);
            writer.WriteValue(entry.Value);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Starts from Normal style, weight and stretch, zero metrics and no device font name; each
        /// attribute present overrides one default. When no metrics block is read, the shared empty
        /// dictionary is used instead.
        /// </summary>
        static CanonicalTypeface ReadFamilyTypefaceElement(XmlReader reader)
        {
            var style = FontStyles.Normal;
            var weight = FontWeights.Normal;
            var stretch = FontStretches.Normal;
            double underlinePosition = 0.0, underlineThickness = 0.0,
                strikethroughPosition = 0.0, strikethroughThickness = 0.0,
                capsHeight = 0.0, xHeight = 0.0;
            string deviceFontName = null;
            CharacterMetricsDictionary deviceFontCharacterMetrics = null;

            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    if (reader.IsCompositeFontAttribute())
                    {
                        switch (reader.LocalName)
                        {
                            case Xml.StyleAttribute:
                                // A failed parse reports the current attribute's name, because
                                // FailAttributeValue falls back to reader.LocalName while the
                                // reader sits on the attribute.
                                if (!FontStyles.TryParse(reader.GetAttributeValue(), out style)) throw reader.FailAttributeValue();
                                break;
                            case Xml.WeightAttribute:
                                if (!FontWeights.TryParse(reader.GetAttributeValue(), out weight)) throw reader.FailAttributeValue();
                                break;
                            case Xml.StretchAttribute:
                                if (!FontStretches.TryParse(reader.GetAttributeValue(), out stretch)) throw reader.FailAttributeValue();
                                break;
                            case Xml.UnderlinePositionAttribute:
                                underlinePosition = reader.GetAttributeAsDouble();
                                break;
                            case Xml.UnderlineThicknessAttribute:
                                underlineThickness = reader.GetAttributeAsDouble();
                                break;
                            case Xml.StrikethroughPositionAttribute:
                                strikethroughPosition = reader.GetAttributeAsDouble();
                                break;
                            case Xml.StrikethroughThicknessAttribute:
                                strikethroughThickness = reader.GetAttributeAsDouble();
                                break;
                            case Xml.CapsHeightAttribute:
                                capsHeight = reader.GetAttributeAsDouble();
                                break;
                            case Xml.XHeightAttribute:
                                xHeight = reader.GetAttributeAsDouble();
                                break;
                            case Xml.DeviceFontNameAttribute:
                                deviceFontName = reader.GetAttributeValue();
                                break;
                            default:
                                throw reader.FailUnknownAttribute();
                        }
                    }
                    else if (!reader.IsIgnorableAttribute())
                    {
                        throw reader.FailUnknownAttribute();
                    }
                }
                while (reader.MoveToNextAttribute());

                reader.MoveToElement();
            }

            if (reader.IsEmptyElement)
            {
                reader.Read();
            }
            else
            {
                reader.Read();
                // Only the DeviceFontCharacterMetrics property element is allowed inside a
                // FamilyTypeface. Other composite-font elements throw, and foreign content is
                // skipped.
                while (reader.MoveToContent() != XmlNodeType.EndElement)
                {
                    if (reader.NodeType == XmlNodeType.Element && reader.NamespaceURI == Xml.CompositeFontNamespace)
                    {
                        switch (reader.LocalName)
                        {
                            case Xml.DeviceFontCharacterMetricsPropertyElement:
                                // Read before Read() moves the reader to the first child, for the
                                // same reason as in ReadFontFamilyElement.
                                bool isEmptyElement = reader.IsEmptyElement;
                                reader.VerifyNoAttributes();
                                reader.Read();
                                if (!isEmptyElement)
                                {
                                    deviceFontCharacterMetrics = new CharacterMetricsDictionary();
                                    while (reader.IsStartElement(Xml.CharacterMetricsElement, Xml.CompositeFontNamespace))
                                    {
                                        deviceFontCharacterMetrics.Add(ReadCharacterMetricsElement(reader));
                                    }
                                    // The dictionary is frozen once all entries are in, before it
                                    // is stored in the typeface.
                                    deviceFontCharacterMetrics.IsReadOnly = true;
                                    reader.ReadEndElement();
                                }
                                break;
                            default:
                                throw reader.FailUnknownElement();
                        }
                    }
                    else
                    {
                        reader.Skip();
                    }
                }
                reader.ReadEndElement();
            }

            return new CanonicalCompositeTypeface(new TypefaceAxes(style, weight, stretch),
                                                  capsHeight, xHeight, underlinePosition, underlineThickness,
                                                  strikethroughPosition, strikethroughThickness,
                                                  deviceFontName,
                                                  deviceFontCharacterMetrics ?? CharacterMetricsDictionary.Empty,
                                                  null);
        }

        /// <summary>
        /// Axes are written as their ToString text, which the reader turns back into values with
        /// TryParse. Zero metrics and a null or empty device name are left out. The metrics block
        /// appears only when it has entries.
        /// </summary>
        static void WriteFamilyTypefaceElement(XmlWriter writer, CanonicalTypeface familyTypeface)
        {
            writer.WriteStartElement(Xml.FamilyTypefaceElement, Xml.CompositeFontNamespace);
            writer.WriteAttribute(Xml.StyleAttribute, null, familyTypeface.Axes.Style.ToString());
            writer.WriteAttribute(Xml.WeightAttribute, null, familyTypeface.Axes.Weight.ToString());
            writer.WriteAttribute(Xml.StretchAttribute, null, familyTypeface.Axes.Stretch.ToString());
            writer.WriteAttribute(Xml.UnderlinePositionAttribute, null, familyTypeface.UnderlinePosition);
            writer.WriteAttribute(Xml.UnderlineThicknessAttribute, null, familyTypeface.UnderlineThickness);
            writer.WriteAttribute(Xml.StrikethroughPositionAttribute, null, familyTypeface.StrikethroughPosition);
            writer.WriteAttribute(Xml.StrikethroughThicknessAttribute, null, familyTypeface.StrikethroughThickness);
            writer.WriteAttribute(Xml.CapsHeightAttribute, null, familyTypeface.CapsHeight);
            writer.WriteAttribute(Xml.XHeightAttribute, null, familyTypeface.XHeight);
            writer.WriteAttribute(Xml.DeviceFontNameAttribute, null, familyTypeface.DeviceFontName);

            if (familyTypeface.DeviceFontCharacterMetrics.Count > 0)
            {
                writer.WriteStartElement(Xml.DeviceFontCharacterMetricsPropertyElement, Xml.CompositeFontNamespace);
                foreach (var entry in familyTypeface.DeviceFontCharacterMetrics)
                {
                    WriteCharacterMetricsElement(writer, entry);
                }
                writer.WriteEndElement();
            }

            writer.WriteEndElement();
        }

        /// <summary>
        /// Reads an empty CharacterMetrics element whose x:Key is a hexadecimal code point and
        /// whose Metrics attribute is required. Both are checked only after the element has been
        /// consumed.
        /// </summary>
        static KeyValuePair<int, CharacterMetrics> ReadCharacterMetricsElement(XmlReader reader)
        {
            string keyText = null;
            string metricsText = null;

            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    if (reader.NamespaceURI == Xml.XamlNamespace && reader.LocalName == Xml.KeyAttribute)
                    {
                        keyText = reader.GetAttributeValue();
                    }
                    else if (reader.IsCompositeFontAttribute() && reader.LocalName == Xml.MetricsAttribute)
                    {
                        metricsText = reader.GetAttributeValue();
                    }
                    else if (!reader.IsIgnorableAttribute())
                    {
                        throw reader.FailUnknownAttribute();
                    }
                }
                while (reader.MoveToNextAttribute());

                reader.MoveToElement();
            }

            // Consumes the element and throws if it holds any child element from the
            // composite-font namespace.
            reader.ReadEmptyElement();

            if (keyText == null)
            {
                throw reader.FailMissingAttribute(Xml.KeyAttribute);
            }
            if (metricsText == null)
            {
                throw reader.FailMissingAttribute(Xml.MetricsAttribute);
            }

            int index = 0, value;
            // Parsing starts at position 0 and must both succeed and end with index at or past the
            // text's end. "4e00" leaves index 4, equal to its length, and yields 0x4E00. Text with
            // trailing characters after the digits fails.
            if (!(FontFamilyMap.ParseHexNumber(keyText, ref index, out value) && index >= keyText.Length))
            {
                // The name is passed explicitly because the reader has already left the attribute,
                // so the LocalName fallback would no longer name it.
                throw reader.FailAttributeValue(Xml.KeyAttribute);
            }

            return new KeyValuePair<int, CharacterMetrics>(value, new CharacterMetrics(metricsText, true));
        }

        static void WriteCharacterMetricsElement(XmlWriter writer, KeyValuePair<int, CharacterMetrics> entry)
        {
            writer.WriteStartElement(Xml.CharacterMetricsElement, Xml.CompositeFontNamespace);
            // Lowercase hex, padded to at least four digits: 0x41 gives "0041", 0x4E00 gives
            // "4e00", and 0x1F600 gives "1f600".
            writer.WriteAttribute(Xml.KeyAttribute, Xml.XamlNamespace, entry.Key.ToString("x4", System.Globalization.NumberFormatInfo.InvariantInfo));
            writer.WriteAttribute(Xml.MetricsAttribute, null, entry.Value.Metrics);
            writer.WriteEndElement();
        }

        /// <summary>
        /// Fills a new map from the attributes, which must be unqualified or in the composite-font
        /// namespace. The element must be empty. Validation of the finished map is left to the
        /// caller.
        /// </summary>
        static FontFamilyMap ReadFontFamilyMapElement(XmlReader reader)
        {
            var familyMap = new FontFamilyMap();

            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    if (reader.IsCompositeFontAttribute())
                    {
                        switch (reader.LocalName)
                        {
                            case Xml.UnicodeAttribute:
                                familyMap.Unicode = reader.GetAttributeValue();
                                break;
                            case Xml.TargetAttribute:
                                familyMap.Target = reader.GetAttributeValue();
                                break;
                            case Xml.ScaleAttribute:
                                familyMap.Scale = reader.GetAttributeAsDouble();
                                break;
                            case Xml.LanguageAttribute:
                                familyMap.Language = reader.GetAttributeAsLanguage();
                                break;
                            default:
                                throw reader.FailUnknownAttribute();
                        }
                    }
                    else if (!reader.IsIgnorableAttribute())
                    {
                        throw reader.FailUnknownAttribute();
                    }
                }
                while (reader.MoveToNextAttribute());

                reader.MoveToElement();
            }

            reader.ReadEmptyElement();
            return familyMap;
        }

        /// <summary>
        /// Null or empty Unicode and Target, a zero Scale and a null Language are each omitted from
        /// the output.
        /// </summary>
        static void WriteFontFamilyMapElement(XmlWriter writer, FontFamilyMap familyMap)
        {
            writer.WriteStartElement(Xml.FontFamilyMapElement, Xml.CompositeFontNamespace);
            writer.WriteAttribute(Xml.UnicodeAttribute, null, familyMap.Unicode);
            writer.WriteAttribute(Xml.TargetAttribute, null, familyMap.Target);
            writer.WriteAttribute(Xml.ScaleAttribute, null, familyMap.Scale);
            writer.WriteAttribute(Xml.LanguageAttribute, null, familyMap.Language);
            writer.WriteEndElement();
        }
    }
}
