/*
 * Shared vocabulary and helpers for the composite font XML format: namespace, element and
 * attribute names, plus factories for a configured XmlReader and XmlWriter. Extension methods read
 * attribute values, including the XAML "{}" escape, write attributes only when they carry a value,
 * and enforce empty or attribute-free elements. Every failure is built as a FormatException
 * prefixed with the reader's BaseURI. The serializer uses these helpers for every read and write.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Xml;

namespace RalsaLin.Drawing.Text.Fonts.CompositeFamily.IO
{
    internal static class Xml
    {
        public const string XmlNamespace = "http://www.w3.org/XML/1998/namespace";
        public const string XmlnsNamespace = "http://www.w3.org/2000/xmlns/";
        public const string CompositeFontNamespace = "http://schemas.microsoft.com/winfx/2006/xaml/composite-font";
        public const string XamlNamespace = "http://schemas.microsoft.com/winfx/2006/xaml";
        public const string SystemNamespace = "clr-namespace:System;assembly=mscorlib";

        public const string FontFamilyElement = "FontFamily";
        public const string BaselineAttribute = "Baseline";
        public const string LineSpacingAttribute = "LineSpacing";

        public const string FontFamilyCollectionElement = "FontFamilyCollection";
        public const string OSAttribute = "OS";

        /// <summary>
        /// Property elements use the dotted Owner.Property form of XAML property-element syntax.
        /// </summary>
        public const string FamilyNamesPropertyElement = "FontFamily.FamilyNames";
        public const string FamilyTypefacesPropertyElement = "FontFamily.FamilyTypefaces";
        public const string FamilyMapsPropertyElement = "FontFamily.FamilyMaps";

        public const string StringElement = "String";

        public const string FamilyTypefaceElement = "FamilyTypeface";

        public const string FontFamilyMapElement = "FontFamilyMap";

        public const string KeyAttribute = "Key";
        public const string StyleAttribute = "Style";
        public const string WeightAttribute = "Weight";
        public const string StretchAttribute = "Stretch";
        public const string UnderlinePositionAttribute = "UnderlinePosition";
        public const string UnderlineThicknessAttribute = "UnderlineThickness";
        public const string StrikethroughPositionAttribute = "StrikethroughPosition";
        public const string StrikethroughThicknessAttribute = "StrikethroughThickness";
        public const string CapsHeightAttribute = "CapsHeight";
        public const string XHeightAttribute = "XHeight";
        public const string DeviceFontNameAttribute = "DeviceFontName";

        public const string DeviceFontCharacterMetricsPropertyElement = "FamilyTypeface.DeviceFontCharacterMetrics";

        public const string CharacterMetricsElement = "CharacterMetrics";
        public const string MetricsAttribute = "Metrics";

        public const string UnicodeAttribute = "Unicode";
        public const string TargetAttribute = "Target";
        public const string ScaleAttribute = "Scale";
        public const string LanguageAttribute = "Language";


        /// <summary>
        /// A fresh table is built for each reader. Pre-adding every name makes the reader return
        /// these same string instances when the names occur in a document.
        /// </summary>
        static XmlNameTable CreateNameTable()
        {
            var table = new NameTable();
            table.Add(XmlNamespace);
            table.Add(XmlnsNamespace);
            table.Add(CompositeFontNamespace);
            table.Add(XamlNamespace);
            table.Add(SystemNamespace);
            table.Add(FontFamilyElement);
            table.Add(BaselineAttribute);
            table.Add(LineSpacingAttribute);
            table.Add(FontFamilyCollectionElement);
            table.Add(OSAttribute);
            table.Add(FamilyNamesPropertyElement);
            table.Add(FamilyTypefacesPropertyElement);
            table.Add(FamilyMapsPropertyElement);
            table.Add(StringElement);
            table.Add(FamilyTypefaceElement);
            table.Add(FontFamilyMapElement);
            table.Add(KeyAttribute);
            table.Add(StyleAttribute);
            table.Add(WeightAttribute);
            table.Add(StretchAttribute);
            table.Add(UnderlinePositionAttribute);
            table.Add(UnderlineThicknessAttribute);
            table.Add(StrikethroughPositionAttribute);
            table.Add(StrikethroughThicknessAttribute);
            table.Add(CapsHeightAttribute);
            table.Add(XHeightAttribute);
            table.Add(DeviceFontNameAttribute);
            table.Add(DeviceFontCharacterMetricsPropertyElement);
            table.Add(CharacterMetricsElement);
            table.Add(MetricsAttribute);
            table.Add(UnicodeAttribute);
            table.Add(TargetAttribute);
            table.Add(ScaleAttribute);
            table.Add(LanguageAttribute);
            return table;
        }

        /// <summary>
        /// Maps OS attribute values to the minimum Windows version each names; the result is
        /// compared with Environment.OSVersion. Lookup is ordinal, so case must match exactly and
        /// unlisted names are not found. All six Windows10 entries share 6.2.9200 with Windows8, so
        /// on 6.2.9200 or later any of them matches.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly Dictionary<string, Version> windowsOSVersions = new Dictionary<string, Version>(StringComparer.Ordinal) {
            { "WindowsXPSP2", new Version(5, 1, 2600, 2180) },  // NT5.1.2600.2180
            { "WindowsXPSP3", new Version(5, 1, 2600) },        // NT5.1.2600
            { "WindowsVista", new Version(6, 0, 6000) },        // NT6.0.6000
            { "WindowsVistaSP1", new Version(6, 0, 6001) },     // NT6.0.6001
            { "WindowsVistaSP2", new Version(6, 0, 6002) },     // NT6.0.6002
            { "Windows7", new Version(6, 1, 7600) },            // NT6.1.7600
            { "Windows7SP1", new Version(6, 1, 7601) },         // NT6.1.7601
            { "Windows8", new Version(6, 2, 9200) },            // NT6.2.9200
            { "Windows8Point1", new Version(6, 3, 9600) },      // NT6.3.9600
            { "Windows10", new Version(6, 2, 9200) },           // NT6.2.9200 (especially for compatibility)
            { "Windows10TH2", new Version(6, 2, 9200) },        // NT6.2.9200 (especially for compatibility)
            { "Windows10RS1", new Version(6, 2, 9200) },        // NT6.2.9200 (especially for compatibility)
            { "Windows10RS2", new Version(6, 2, 9200) },        // NT6.2.9200 (especially for compatibility)
            { "Windows10RS3", new Version(6, 2, 9200) },        // NT6.2.9200 (especially for compatibility)
            { "Windows10RS5", new Version(6, 2, 9200) },        // NT6.2.9200 (especially for compatibility)
        };
        /// <summary>
        /// Reads the OS attribute of the current element without moving the reader. Returns false
        /// when the attribute is absent or its value is not in the table.
        /// </summary>
        public static bool TryGetWindowsOSVersion(this XmlReader reader, out Version version)
        {
            string os = reader.GetAttribute(OSAttribute);
            if (os != null)
            {
                return windowsOSVersions.TryGetValue(os, out version);
            }

            version = null;
            return false;
        }

        /// <summary>
        /// The caller owns and closes the stream. Comments are dropped, but whitespace nodes are
        /// kept and later stepped over by MoveToContent and Skip. DTDs are rejected. Each reader
        /// gets its own preloaded name table.
        /// </summary>
        public static XmlReader CreateReader(Stream input)
        {
            return XmlReader.Create(input, new XmlReaderSettings() {
                CloseInput = false,
                IgnoreComments = true,
                IgnoreWhitespace = false,
                ProhibitDtd = true,
                NameTable = CreateNameTable(),
            });
        }

        /// <summary>
        /// Emits no XML declaration, indents four spaces and puts each attribute on its own line.
        /// The output stream is left open for the caller.
        /// </summary>
        public static XmlWriter CreateWriter(Stream output)
        {
            return XmlWriter.Create(output, new XmlWriterSettings() {
                CloseOutput = false,
                OmitXmlDeclaration = true,
                Indent = true,
                IndentChars = "    ",
                NewLineOnAttributes = true,
            });
        }

        /// <summary>
        /// True for attributes with no namespace as well as those in the composite-font namespace,
        /// so plain unqualified attributes are accepted.
        /// </summary>
        public static bool IsCompositeFontAttribute(this XmlReader reader)
        {
            string ns = reader.NamespaceURI;
            return string.IsNullOrEmpty(ns) || ns == CompositeFontNamespace;
        }

        /// <summary>
        /// Attributes in the xml namespace, such as xml:lang, and namespace declarations are
        /// treated as neutral by every reader loop.
        /// </summary>
        public static bool IsIgnorableAttribute(this XmlReader reader)
        {
            string ns = reader.NamespaceURI;
            return ns == XmlNamespace || ns == XmlnsNamespace;
        }

        /// <summary>
        /// Returns "" for a missing or empty value and strips a leading "{}" escape. "{}{abc}"
        /// becomes "{abc}" and "{}" alone becomes "". A value starting with "{" but not "{}" is
        /// rejected as an invalid attribute value.
        /// </summary>
        public static string GetAttributeValue(this XmlReader reader)
        {
            string value = reader.Value;
            if (string.IsNullOrEmpty(value))
            {
                return string.Empty;
            }
            if (value[0] == '{')
            {
                if (value.Length > 1 && value[1] == '}')
                {
                    value = value.Substring(2);
                }
                else
                {
                    throw reader.FailAttributeValue();
                }
            }
            return value;
        }

        /// <summary>
        /// Null or empty strings produce no attribute at all, so readers fall back to their
        /// defaults.
        /// </summary>
        public static void WriteAttribute(this XmlWriter writer, string localName, string ns, string value)
        {
            if (!string.IsNullOrEmpty(value))
            {
                writer.WriteStartAttribute(localName, ns);
                writer.WriteString(value);
                writer.WriteEndAttribute();
            }
        }

        public static double GetAttributeAsDouble(this XmlReader reader)
        {
            return XmlConvert.ToDouble(GetAttributeValue(reader));
        }

        /// <summary>
        /// Zero is omitted to match the readers' 0.0 defaults. Negative zero also compares equal to
        /// 0.0 and is omitted.
        /// </summary>
        public static void WriteAttribute(this XmlWriter writer, string localName, string ns, double value)
        {
            if (value != 0.0)
            {
                writer.WriteStartAttribute(localName, ns);
                writer.WriteValue(value); // Serializes to a culture independent string, same as the XamlWriter class.
                writer.WriteEndAttribute();
            }
        }

        public static Language GetAttributeAsLanguage(this XmlReader reader)
        {
            return Language.GetLanguage(GetAttributeValue(reader));
        }

        /// <summary>
        /// A null language produces no attribute. Otherwise the IETF tag is written.
        /// </summary>
        public static void WriteAttribute(this XmlWriter writer, string localName, string ns, Language value)
        {
            if (value != null)
            {
                writer.WriteStartAttribute(localName, ns);
                writer.WriteString(value.IetfLanguageTag);
                writer.WriteEndAttribute();
            }
        }

        /// <summary>
        /// Leaves the reader back on the element whenever it had attributes, so callers can go on
        /// to call IsEmptyElement or Read.
        /// </summary>
        public static void VerifyNoAttributes(this XmlReader reader)
        {
            if (reader.MoveToFirstAttribute())
            {
                do
                {
                    if (!reader.IsIgnorableAttribute())
                    {
                        throw reader.FailUnknownAttribute();
                    }
                }
                while (reader.MoveToNextAttribute());

                reader.MoveToElement();
            }
        }

        /// <summary>
        /// Accepts either a self-closing tag or a body without composite-font elements. Foreign
        /// elements and other nodes inside are skipped, and the reader ends past the end tag.
        /// </summary>
        public static void ReadEmptyElement(this XmlReader reader)
        {
            if (reader.IsEmptyElement)
            {
                reader.Read();
            }
            else
            {
                reader.Read();
                while (reader.MoveToContent() != XmlNodeType.EndElement)
                {
                    if (reader.NodeType == XmlNodeType.Element && reader.NamespaceURI == CompositeFontNamespace)
                    {
                        throw reader.FailUnknownElement();
                    }
                    reader.Skip();
                }
                reader.ReadEndElement();
            }
        }

        /// <summary>
        /// Each Fail helper returns the exception rather than throwing it, so callers write "throw
        /// reader.FailX()" and the compiler sees the branch end there.
        /// </summary>
        public static FormatException FailUnknownElement(this XmlReader reader)
        {
            return reader.Fail(string.Format("Unknown element '{0}:{1}'.", reader.NamespaceURI, reader.LocalName));
        }

        public static FormatException FailUnknownAttribute(this XmlReader reader)
        {
            return reader.Fail(string.Format("Unknown attribute '{0}:{1}'.", reader.NamespaceURI, reader.LocalName));
        }

        public static FormatException FailMissingElement(this XmlReader reader, string name)
        {
            return reader.Fail(string.Format("Missing element '{0}'.", name));
        }

        public static FormatException FailMissingAttribute(this XmlReader reader, string name)
        {
            return reader.Fail(string.Format("Missing attribute '{0}'.", name));
        }

        /// <summary>
        /// Without an explicit name, the message uses the current LocalName, which names the
        /// attribute only while the reader is positioned on it.
        /// </summary>
        public static FormatException FailAttributeValue(this XmlReader reader, string name = null)
        {
            return reader.Fail(string.Format("Invalid attribute '{0}' value.", name ?? reader.LocalName));
        }

        /// <summary>
        /// Prefixes the message with the document's BaseURI, which is empty when the reader was
        /// created from a bare stream.
        /// </summary>
        public static FormatException Fail(this XmlReader reader, string message, Exception innerException = null)
        {
            return new FormatException(reader.BaseURI + ": " + message, innerException);
        }
    }
}
