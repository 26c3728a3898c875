/*
 * Writes CMap programs in the PostScript resource layout that PdfCMapReader parses.
 * WriteCMapComments produces the header. WriteCMapBegin opens a ProcSet, a dictionary and
 * begincmap, and WriteCMapEnd closes those same three, so the two enclose the body. Inside the
 * body, WriteCIDSystemInfo, WritePostScriptDictionaryEntry and WriteCodespaceRanges emit entries
 * as /Key value def and codespace blocks.
 */
using System;
using System.Globalization;
using System.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.IO;
using RalsaLin.Office.Binary;

namespace RalsaLin.Office.Pdf.Content.Text.IO
{
    internal abstract class PdfCMapWriter : PdfWriter
    {
        protected PdfCMapWriter(Stream stream)
            : base(new NonSeekableByteStreamWriter(stream, true), new PdfCMapWriterSettings())
        {
        }

        /// <summary>
        /// Indirect references and streams throw NotSupportedException, so every value passed to
        /// this writer must be a direct object.
        /// </summary>
        protected sealed override void WriteIndirectObjectReference(PdfIndirectObjectIdentifier value)
        {
            throw new NotSupportedException();
        }

        protected sealed override void WriteStream(PdfStream value)
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// The title comment combines the CMap name with the character collection's registry,
        /// ordering and supplement.
        /// </summary>
        protected void WriteCMapComments(string name, PdfCIDSystemInfo characterCollection)
        {
            WriteComment("!PS-Adobe-3.0 Resource-CMap");
            WriteComment("%DocumentNeededResources: ProcSet (CIDInit)");
            WriteComment("%IncludeResource: ProcSet (CIDInit)");
            WriteComment(String.Format(CultureInfo.InvariantCulture, "%BeginResource: CMap ({0})", name));
            WriteComment(String.Format(CultureInfo.InvariantCulture, "%Title: ({0} {1} {2} {3})", name, characterCollection.Registry, characterCollection.Ordering, characterCollection.Supplement));
            WriteComment("%Version: 10.005");
            WriteComment("%EndComments");
            WriteEndOfLine();
        }

        /// <summary>
        /// Writes /CIDInit /ProcSet findresource begin, then 12 dict begin, then begincmap. When
        /// read back, findresource and dict each push an empty dictionary, which begin opens.
        /// </summary>
        protected void WriteCMapBegin()
        {
            WriteName(PdfName.Create("CIDInit"));
            WriteName(PdfName.Create("ProcSet"));
            WriteKeyword("findresource");
            WriteKeyword("begin");
            WriteEndOfLine();
            WriteEndOfLine();

            WriteInt32(12);
            WriteKeyword("dict");
            WriteKeyword("begin");
            WriteEndOfLine();
            WriteEndOfLine();

            WriteKeyword("begincmap");
            WriteEndOfLine();
            WriteEndOfLine();
        }

        /// <summary>
        /// CMapName is written as a bare keyword, which the reader pushes as a name because it
        /// starts with an uppercase letter. defineresource and pop then discard it together with
        /// currentdict and /CMap. The two end keywords close the dictionaries opened by
        /// WriteCMapBegin.
        /// </summary>
        protected void WriteCMapEnd()
        {
            WriteKeyword("endcmap");
            WriteEndOfLine();

            WriteKeyword("CMapName");
            WriteKeyword("currentdict");
            WriteName(PdfName.Create("CMap"));
            WriteKeyword("defineresource");
            WriteKeyword("pop");
            WriteEndOfLine();

            WriteKeyword("end");
            WriteEndOfLine();

            WriteKeyword("end");
            WriteEndOfLine();
            WriteEndOfLine();

            WriteComment("%EndResource");
            WriteComment("%EOF");
        }

        /// <summary>
        /// Writes /CIDSystemInfo 3 dict dup begin … end def. dup keeps a second reference to the
        /// new dictionary below the one begin opens, so after end the closing def stores it under
        /// CIDSystemInfo in the enclosing dictionary.
        /// </summary>
        protected void WriteCIDSystemInfo(PdfCIDSystemInfo characterCollection)
        {
            WriteName(PdfName.Create("CIDSystemInfo"));
            WriteInt32(3);
            WriteKeyword("dict");
            WriteKeyword("dup");
            WriteKeyword("begin");
            WriteEndOfLine();

            WritePostScriptDictionaryEntry(PdfName.Create("Registry"), PdfString.Create(characterCollection.Registry));
            WritePostScriptDictionaryEntry(PdfName.Create("Ordering"), PdfString.Create(characterCollection.Ordering));
            WritePostScriptDictionaryEntry(PdfName.Create("Supplement"), PdfInteger.Create(characterCollection.Supplement));

            WriteKeyword("end");
            WriteKeyword("def");
            WriteEndOfLine();
            WriteEndOfLine();
        }

        /// <summary>
        /// Each entry is written as /Key value def on its own line, which the reader handles
        /// through its def operator.
        /// </summary>
        protected void WritePostScriptDictionaryEntry(PdfName key, PdfBasicObject value)
        {
            WriteDictionaryEntry(new PdfDictionaryEntry(key, value));
            WriteKeyword("def");
            WriteEndOfLine();
        }

        /// <summary>
        /// Splits the ranges into blocks of at most 100 pairs, each headed by its own count. For
        /// example, 250 ranges give blocks of 100, 100 and 50. An empty array still writes 0
        /// begincodespacerange endcodespacerange.
        /// </summary>
        protected void WriteCodespaceRanges(ByteArraySegmentRange[] codespaceRanges)
        {
            int length = codespaceRanges.Length;
            int count = Math.Min(length, 100);

            length -= count;
            WriteInt32(count);
            WriteKeyword("begincodespacerange");
            WriteEndOfLine();

            foreach (ByteArraySegmentRange range in codespaceRanges)
            {
                WriteHexadecimalString(range.Start, true, false);
                WriteHexadecimalString(range.End, true, false);
                WriteEndOfLine();
                count--;
                // The length check stops a new block from being opened after the last range.
                if (count == 0 && length > 0)
                {
                    count = Math.Min(length, 100);
                    length -= count;
                    WriteKeyword("endcodespacerange");
                    WriteEndOfLine();
                    WriteEndOfLine();
                    WriteInt32(count);
                    WriteKeyword("begincodespacerange");
                    WriteEndOfLine();
                }
            }

            WriteKeyword("endcodespacerange");
            WriteEndOfLine();
            WriteEndOfLine();
        }
    }
}
