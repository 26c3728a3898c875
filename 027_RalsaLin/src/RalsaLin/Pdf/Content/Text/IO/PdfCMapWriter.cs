/*
 * Writes CMap programs as PostScript text in the shape PdfCMapReader reads back. A derived writer
 * calls WriteCMapComments, then WriteCMapBegin, then the body through WriteCIDSystemInfo,
 * WritePostScriptDictionaryEntry and WriteCodespaceRanges, and finally WriteCMapEnd.
 * WriteCMapBegin opens two dictionaries and begincmap, and WriteCMapEnd closes them, so the two
 * calls must pair.
 */
using System;
using System.Globalization;
using System.IO;

using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Content.Text.IO
{
	internal abstract class PdfCMapWriter
		: PdfWriter
	{
		protected PdfCMapWriter(Stream stream)
			: base(new NonSeekableByteStreamWriter(stream, true), new PdfCMapWriterSettings())
		{ }

		/// <summary>
		/// A CMap written here holds neither indirect references nor streams; both writers throw
		/// NotSupportedException.
		/// </summary>
		protected sealed override void WriteIndirectObjectReference(PdfIndirectObjectIdentifier value)
		{
			throw new NotSupportedException();
		}

		protected sealed override void WriteStream(PdfStream value)
		{
			throw new NotSupportedException();
		}

		protected void WriteCMapComments(string name, PdfCIDSystemInfo characterCollection)
		{
			this.WriteComment("!PS-Adobe-3.0 Resource-CMap");
			this.WriteComment("%DocumentNeededResources: ProcSet (CIDInit)");
			this.WriteComment("%IncludeResource: ProcSet (CIDInit)");
			this.WriteComment(string.Format(CultureInfo.InvariantCulture, "%BeginResource: CMap ({0})", name));
			this.WriteComment(string.Format(CultureInfo.InvariantCulture, "%Title: ({0} {1} {2} {3})", name, characterCollection.Registry, characterCollection.Ordering, characterCollection.Supplement));
			this.WriteComment("%Version: 10.005");
			this.WriteComment("%EndComments");
			this.WriteEndOfLine();
		}

		protected void WriteCMapBegin()
		{
			this.WriteName(PdfName.Create("CIDInit"));
			this.WriteName(PdfName.Create("ProcSet"));
			this.WriteKeyword("findresource");
			this.WriteKeyword("begin");
			this.WriteEndOfLine();
			this.WriteEndOfLine();

			this.WriteInt32(12);
			this.WriteKeyword("dict");
			this.WriteKeyword("begin");
			this.WriteEndOfLine();
			this.WriteEndOfLine();

			this.WriteKeyword("begincmap");
			this.WriteEndOfLine();
			this.WriteEndOfLine();
		}

		/// <summary>
		/// Closes in reverse of WriteCMapBegin. CMapName is written as a bare keyword, which the
		/// reader turns into a name operand. The two end keywords pop the 12-entry dictionary and
		/// the one returned by findresource.
		/// </summary>
		protected void WriteCMapEnd()
		{
			this.WriteKeyword("endcmap");
			this.WriteEndOfLine();

			this.WriteKeyword("CMapName");
			this.WriteKeyword("currentdict");
			this.WriteName(PdfName.Create("CMap"));
			this.WriteKeyword("defineresource");
			this.WriteKeyword("pop");
			this.WriteEndOfLine();

			this.WriteKeyword("end");
			this.WriteEndOfLine();

			this.WriteKeyword("end");
			this.WriteEndOfLine();

			this.WriteEndOfLine();
			this.WriteComment("%EndResource");
			this.WriteComment("%EOF");
		}

		/// <summary>
		/// dup keeps a copy of the new dictionary below begin, so after end the def binds
		/// /CIDSystemInfo to it in the enclosing dictionary. Its size of 3 matches the three
		/// entries written.
		/// </summary>
		protected void WriteCIDSystemInfo(PdfCIDSystemInfo characterCollection)
		{
			this.WriteName(PdfName.Create("CIDSystemInfo"));
			this.WriteInt32(3);
			this.WriteKeyword("dict");
			this.WriteKeyword("dup");
			this.WriteKeyword("begin");
			this.WriteEndOfLine();

			this.WritePostScriptDictionaryEntry(PdfName.Create("Registry"), PdfString.Create(characterCollection.Registry));
			this.WritePostScriptDictionaryEntry(PdfName.Create("Ordering"), PdfString.Create(characterCollection.Ordering));
			this.WritePostScriptDictionaryEntry(PdfName.Create("Supplement"), PdfInteger.Create(characterCollection.Supplement));

			this.WriteKeyword("end");
			this.WriteKeyword("def");
			this.WriteEndOfLine();
			this.WriteEndOfLine();
		}

		protected void WritePostScriptDictionaryEntry(PdfName key, PdfBasicObject value)
		{
			this.WriteDictionaryEntry(new PdfDictionaryEntry(key, value));
			this.WriteKeyword("def");
			this.WriteEndOfLine();
		}

		/// <summary>
		/// Writes ranges in blocks of at most 100 pairs, each preceded by its own count. For 250
		/// ranges the blocks hold 100, 100 and 50, and an empty array writes one block with count
		/// 0.
		/// </summary>
		protected void WriteCodespaceRanges(ByteArraySegmentRange[] codespaceRanges)
		{
			int count = codespaceRanges.Length;
			int lined = Math.Min(count, 100);
			count -= lined;
			this.WriteInt32(lined);
			this.WriteKeyword("begincodespacerange");
			this.WriteEndOfLine();
			foreach (var codespaceRange in codespaceRanges)
			{
				this.WriteHexadecimalString(codespaceRange.Start, true, false);
				this.WriteHexadecimalString(codespaceRange.End, true, false);
				this.WriteEndOfLine();
				lined--;
				if (lined == 0 && count > 0)
				{
					lined = Math.Min(count, 100);
					count -= lined;
					this.WriteKeyword("endcodespacerange");
					this.WriteEndOfLine();
					this.WriteEndOfLine();
					this.WriteInt32(lined);
					this.WriteKeyword("begincodespacerange");
					this.WriteEndOfLine();
				}
			}
			this.WriteKeyword("endcodespacerange");
			this.WriteEndOfLine();
			this.WriteEndOfLine();
		}
	}

	internal sealed class PdfCMapWriterSettings
		: PdfWriterSettings
	{
		internal PdfCMapWriterSettings()
			: base(PdfCharInfo.Lf, 7, true, false, false, true, false, false)
		{ }
	}
}
