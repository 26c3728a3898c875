// The OpenType 'name' table, used by TrueTypeOpenFont, cmapTable and WpfPackFontUri.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables
{
    /// <summary>
    /// The 'name' table: the font's strings (family, face, PostScript name...) by platform,
    /// encoding and language. Windows strings are UTF-16BE, Macintosh Roman strings one byte a
    /// character.
    /// </summary>
    internal sealed class nameTable : TrueTypeOpenFontTable
    {
        internal enum PlatformID : ushort
        {
            Unicode = 0,
            Macintosh = 1,
            ISO = 2,
            Windows = 3,
        }

        /// <summary>The OpenType name IDs (FontStringId casts to these numbers).</summary>
        internal enum NameID : ushort
        {
            Copyright = 0,
            FamilyName = 1,
            FaceName = 2,
            UniqueFontIdentifier = 3,
            FullName = 4,
            Version = 5,
            PostScriptName = 6,
        }

        private readonly struct Record
        {
            public Record(ushort platformID, ushort encodingID, ushort languageID, ushort nameID, string value)
            {
                PlatformID = platformID;
                EncodingID = encodingID;
                LanguageID = languageID;
                NameID = nameID;
                Value = value;
            }

            public ushort PlatformID { get; }
            public ushort EncodingID { get; }
            public ushort LanguageID { get; }
            public ushort NameID { get; }
            public string Value { get; }
        }

        private const ushort EnglishUnitedStates = 0x0409;

        /// <summary>The Unicode characters of the Macintosh Roman codes 0 to 255.</summary>
        internal static readonly char[] macintoshRomanEncodingCharacters = CreateMacintoshRomanCharacters();

        /// <summary>The Macintosh Roman code of each character that the encoding holds.</summary>
        internal static readonly Dictionary<char, int> macintoshRomanEncodingCharacterCodes = CreateMacintoshRomanCodes();

        private readonly List<Record> records = new List<Record>();

        private nameTable()
        {
        }

        /// <summary>A table for a font made here: its PostScript and family names, in English.</summary>
        internal nameTable(string postScriptName, bool isSymbolic)
        {
            Add(NameID.FamilyName, isSymbolic, postScriptName);
            Add(NameID.PostScriptName, isSymbolic, postScriptName);
        }

        internal static TrueTypeOpenFontTable Create() => new nameTable();

        public override uint TableTag => (uint)KnownTableTag.name;

        /// <summary>Sets the Windows English string of the name ID (a symbol font's encoding is 0, else 1).</summary>
        internal void Add(NameID nameID, bool isSymbolic, string value)
            => Set(new Record((ushort)PlatformID.Windows, (ushort)(isSymbolic ? 0 : 1), EnglishUnitedStates, (ushort)nameID, value));

        /// <summary>Sets the Macintosh Roman English string of the name ID.</summary>
        internal void AddMacintosh(NameID nameID, string value)
            => Set(new Record((ushort)PlatformID.Macintosh, 0, 0, (ushort)nameID, value));

        private void Set(Record record)
        {
            records.RemoveAll(r => r.PlatformID == record.PlatformID && r.EncodingID == record.EncodingID && r.LanguageID == record.LanguageID && r.NameID == record.NameID);
            records.Add(record);
        }

        /// <summary>The strings of the name ID by culture, from the highest culture key (LCID) to the lowest; null when there are none.</summary>
        internal IEnumerable<KeyValuePair<CultureInfo, string>> GetStrings(NameID nameID)
        {
            var result = new SortedDictionary<int, string>(Comparer<int>.Create((a, b) => b.CompareTo(a)));
            foreach (Record record in records)
            {
                if (record.NameID != (ushort)nameID || record.Value == null)
                    continue;
                int lcid = record.PlatformID == (ushort)PlatformID.Windows ? record.LanguageID : record.PlatformID == (ushort)PlatformID.Macintosh && record.LanguageID == 0 ? EnglishUnitedStates : -1;
                if (lcid > 0 && !result.ContainsKey(lcid))
                    result.Add(lcid, record.Value);
            }
            if (result.Count == 0)
                return null;
            return result.Select(entry => new KeyValuePair<CultureInfo, string>(GetCulture(entry.Key), entry.Value)).Where(entry => entry.Key != null).ToList();
        }

        private static CultureInfo GetCulture(int lcid)
        {
            try
            {
                return CultureInfo.GetCultureInfo(lcid);
            }
            catch (CultureNotFoundException)
            {
                return null;
            }
        }

        internal override void Read(TrueTypeOpenReader reader, uint length)
        {
            uint tableOffset = reader.Offset;
            reader.ReadUInt16(); // version
            int count = reader.ReadUInt16();
            uint storageOffset = tableOffset + reader.ReadOffset16();
            var headers = new List<(ushort platformID, ushort encodingID, ushort languageID, ushort nameID, ushort length, ushort offset)>(count);
            for (int i = 0; i < count; i++)
                headers.Add((reader.ReadUInt16(), reader.ReadUInt16(), reader.ReadUInt16(), reader.ReadUInt16(), reader.ReadUInt16(), reader.ReadOffset16()));
            records.Clear();
            foreach (var header in headers)
            {
                var bytes = new byte[header.length];
                reader.Offset = storageOffset + header.offset;
                reader.Read(bytes, 0, bytes.Length);
                string value = Decode(header.platformID, header.encodingID, bytes);
                if (value != null)
                    records.Add(new Record(header.platformID, header.encodingID, header.languageID, header.nameID, value));
            }
        }

        private static string Decode(ushort platformID, ushort encodingID, byte[] bytes)
        {
            switch ((PlatformID)platformID)
            {
                case PlatformID.Unicode:
                case PlatformID.Windows:
                    return Encoding.BigEndianUnicode.GetString(bytes);
                case PlatformID.Macintosh when encodingID == 0:
                    var chars = new char[bytes.Length];
                    for (int i = 0; i < bytes.Length; i++)
                        chars[i] = macintoshRomanEncodingCharacters[bytes[i]];
                    return new string(chars);
                default:
                    return null;
            }
        }

        private static byte[] Encode(Record record)
        {
            if (record.PlatformID != (ushort)PlatformID.Macintosh)
                return Encoding.BigEndianUnicode.GetBytes(record.Value);
            var bytes = new byte[record.Value.Length];
            for (int i = 0; i < bytes.Length; i++)
                bytes[i] = (byte)(macintoshRomanEncodingCharacterCodes.TryGetValue(record.Value[i], out int code) ? code : '?');
            return bytes;
        }

        internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum)
        {
            var sorted = records.OrderBy(r => r.PlatformID).ThenBy(r => r.EncodingID).ThenBy(r => r.LanguageID).ThenBy(r => r.NameID).ToList();
            var data = sorted.Select(Encode).ToList();
            writer.Length = 0;
            writer.WriteUInt16(0);
            writer.WriteUInt16((ushort)sorted.Count);
            writer.WriteOffset16((ushort)(6 + 12 * sorted.Count));
            int offset = 0;
            for (int i = 0; i < sorted.Count; i++)
            {
                writer.WriteUInt16(sorted[i].PlatformID);
                writer.WriteUInt16(sorted[i].EncodingID);
                writer.WriteUInt16(sorted[i].LanguageID);
                writer.WriteUInt16(sorted[i].NameID);
                writer.WriteUInt16((ushort)data[i].Length);
                writer.WriteOffset16((ushort)offset);
                offset += data[i].Length;
            }
            foreach (byte[] bytes in data)
                writer.Write(bytes, 0, bytes.Length);
            checkSum = default;
            return writer.Length;
        }

        internal override TrueTypeOpenFontTable CreateSubset(ICollection<ushort> glyphs) => MemberwiseClone();

        internal override void Subset(TrueTypeOpenFontTable table, ICollection<ushort> glyphs)
        {
        }

        private static char[] CreateMacintoshRomanCharacters()
        {
            const string upper =
                "\u00C4\u00C5\u00C7\u00C9\u00D1\u00D6\u00DC\u00E1\u00E0\u00E2\u00E4\u00E3\u00E5\u00E7\u00E9\u00E8" +
                "\u00EA\u00EB\u00ED\u00EC\u00EE\u00EF\u00F1\u00F3\u00F2\u00F4\u00F6\u00F5\u00FA\u00F9\u00FB\u00FC" +
                "\u2020\u00B0\u00A2\u00A3\u00A7\u2022\u00B6\u00DF\u00AE\u00A9\u2122\u00B4\u00A8\u2260\u00C6\u00D8" +
                "\u221E\u00B1\u2264\u2265\u00A5\u00B5\u2202\u2211\u220F\u03C0\u222B\u00AA\u00BA\u03A9\u00E6\u00F8" +
                "\u00BF\u00A1\u00AC\u221A\u0192\u2248\u2206\u00AB\u00BB\u2026\u00A0\u00C0\u00C3\u00D5\u0152\u0153" +
                "\u2013\u2014\u201C\u201D\u2018\u2019\u00F7\u25CA\u00FF\u0178\u2044\u20AC\u2039\u203A\uFB01\uFB02" +
                "\u2021\u00B7\u201A\u201E\u2030\u00C2\u00CA\u00C1\u00CB\u00C8\u00CD\u00CE\u00CF\u00CC\u00D3\u00D4" +
                "\uF8FF\u00D2\u00DA\u00DB\u00D9\u0131\u02C6\u02DC\u00AF\u02D8\u02D9\u02DA\u00B8\u02DD\u02DB\u02C7";
            var chars = new char[256];
            for (int i = 0; i < 128; i++)
                chars[i] = (char)i;
            upper.CopyTo(0, chars, 128, 128);
            return chars;
        }

        private static Dictionary<char, int> CreateMacintoshRomanCodes()
        {
            var codes = new Dictionary<char, int>(256);
            for (int i = 0; i < macintoshRomanEncodingCharacters.Length; i++)
                codes[macintoshRomanEncodingCharacters[i]] = i;
            return codes;
        }
    }
}
