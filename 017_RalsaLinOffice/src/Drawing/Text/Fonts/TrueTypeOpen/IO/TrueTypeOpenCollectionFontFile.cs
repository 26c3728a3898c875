/*
 * Wraps a font collection: Read parses its TTCHeader from the reader and pairs it with an empty
 * tag-to-table dictionary. TrueTypeOpenFontFile.Read reuses that same dictionary when it is handed
 * this collection, so the fonts read from it share one dictionary.
 */
using System.Collections.Generic;
using RalsaLin.Office.Drawing.Text.Fonts.IO;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen.IO
{
    internal sealed class TrueTypeOpenCollectionFontFile : TypedFontFile
    {
        internal readonly TTCHeader TTCHeader;
        internal readonly IDictionary<uint, TrueTypeOpenFontTable> Tables;

        TrueTypeOpenCollectionFontFile(FontFile file, TTCHeader ttcHeader, IDictionary<uint, TrueTypeOpenFontTable> tables) : base(file)
        {
            this.TTCHeader = ttcHeader;
            this.Tables = tables;
        }

        internal static TrueTypeOpenCollectionFontFile Read(FontFile file, uint ttcTag, ushort majorVersion, ushort minorVersion, uint numFonts, TrueTypeOpenReader reader)
        {
            return new TrueTypeOpenCollectionFontFile(file, TTCHeader.Read(ttcTag, majorVersion, minorVersion, numFonts, reader), new Dictionary<uint, TrueTypeOpenFontTable>());
        }
    }
}
