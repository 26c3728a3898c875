using RalsaLin.Pdf.Text;
namespace RalsaLin.Pdf.Content.Text.IO;

using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

using Binary;
using CharacterCollections;
using Pdf.Objects;

/// <summary>
/// Represents a PDF ToUnicode CMap writer.
/// </summary>
internal sealed class PdfToUnicodeCMapWriter : PdfCMapWriter
{
    #region Internal constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfToUnicodeCMapWriter"/> class using the specified parameters.
    /// </summary>
    /// <param name="stream">
    /// The <see cref="Stream"/> to which to write.
    /// </param>
    internal PdfToUnicodeCMapWriter(Stream stream)
      : base(stream)
    {
    }

    #endregion

    #region Public methods

    /// <summary>
    /// Writes the specified CMap to the stream as a PDF ToUnicode CMap.
    /// </summary>
    /// <param name="cmap">
    /// The <see cref="PdfToUnicodeCMap"/> to write.
    /// </param>
    public void Write(PdfToUnicodeCMap cmap)
    {
        this.WriteComment("!PS-Adobe-3.0 Resource-CMap");
        this.WriteComment("%DocumentNeededResources: ProcSet (CIDInit)");
        this.WriteComment("%IncludeResource: ProcSet (CIDInit)");
        this.WriteComment("%Version: 10.005");
        this.WriteComment("%EndComments");
        this.WriteEndOfLine();
        this.WriteCMapBegin();
        this.WritePostScriptDictionaryEntry(PdfName.Create("CMapType"), PdfInteger.Create(2));
        this.WriteEndOfLine();
        if (cmap.codespaceRanges is not null && cmap.codespaceRanges.Length > 0)
        {
            this.WriteCodespaceRanges(cmap.codespaceRanges);
        }
        if (cmap.map is not null && cmap.map.Count > 0)
        {
            this.WriteCharacters(cmap.map, "beginbfchar", "endbfchar");
        }
        this.WriteCMapEnd();
    }

    #endregion

    #region Private methods

    private void WriteCharacters(IDictionary<ByteArraySegment, ByteArraySegment> dictionary, string beginKeyword, string endKeyword)
    {
        int count = dictionary.Count,
            groupSize = Math.Min(count, 100);
        count -= groupSize;
        this.WriteInt32(groupSize);
        this.WriteKeyword(beginKeyword);
        this.WriteEndOfLine();
        foreach (var current in dictionary)
        {
            this.WriteHexadecimalString(current.Key, false, false);
            this.WriteHexadecimalString(current.Value, false, false);
            this.WriteEndOfLine();
            if (--groupSize == 0 && count > 0)
            {
                this.WriteKeyword(endKeyword);
                this.WriteEndOfLine();
                this.WriteEndOfLine();
                groupSize = Math.Min(count, 100);
                count -= groupSize;
                this.WriteInt32(groupSize);
                this.WriteKeyword(beginKeyword);
                this.WriteEndOfLine();
            }
        }
        this.WriteKeyword(endKeyword);
        this.WriteEndOfLine();
        this.WriteEndOfLine();
    }

    #endregion
}
