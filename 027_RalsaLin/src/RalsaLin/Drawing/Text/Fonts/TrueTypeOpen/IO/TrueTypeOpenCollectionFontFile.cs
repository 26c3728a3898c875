/*
 * Represents a font collection file. Read parses the collection header from the reader and starts
 * an empty tag-to-table dictionary, which a member font read from this file reuses instead of
 * making its own.
 */
using RalsaLin.Drawing.Text.Fonts.IO;
using System.Collections.Generic;
using RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.Tables;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO
{
	internal sealed class TrueTypeOpenCollectionFontFile : TypedFontFile
	{
		internal readonly TTCHeader TTCHeader;
		internal readonly IDictionary<uint, TrueTypeOpenFontTable> Tables;

		private TrueTypeOpenCollectionFontFile(FontFile file, TTCHeader ttcHeader, IDictionary<uint, TrueTypeOpenFontTable> tables)
 : base(file)
		{
			TTCHeader = ttcHeader;
			Tables = tables;
		}

		/// <summary>
		/// The header fields already read by the caller are passed in, and the reader continues
		/// from there.
		/// </summary>
		internal static TrueTypeOpenCollectionFontFile Read(FontFile file, uint ttcTag, ushort majorVersion, ushort minorVersion, uint numFonts, TrueTypeOpenReader reader) =>
 new TrueTypeOpenCollectionFontFile(file, IO.TTCHeader.Read(ttcTag, majorVersion, minorVersion, numFonts, reader), new Dictionary<uint, TrueTypeOpenFontTable>());
	}
}
