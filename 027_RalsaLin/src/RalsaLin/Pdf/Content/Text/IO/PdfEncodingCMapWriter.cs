/*
 * Serializes a PdfEncodingCMap as a CMap stream. It writes header comments, the CMap begin, an
 * optional usecmap reference to the base CMap, the CIDSystemInfo, and the CMapName, CMapType and
 * WMode entries. Then come codespace ranges, notdef mappings and CID mappings, each written only
 * when non-empty, and finally the CMap end. Mappings are written as single-code entries in blocks
 * of at most 100.
 */
namespace RalsaLin.Pdf.Content.Text.IO;

using System;
using System.Collections.Generic;
using System.IO;

using Binary;
using CharacterCollections;
using Pdf.Objects;

/// <summary>
/// Represents a PDF encoding CMap writer.
/// </summary>
internal sealed class PdfEncodingCMapWriter : PdfCMapWriter
{
  #region Internal constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfEncodingCMapWriter"/> class using the specified parameters.
    /// </summary>
    /// <param name="stream">
    /// The <see cref="Stream"/> to which to write.
    /// </param>
    internal PdfEncodingCMapWriter(Stream stream)
      : base(stream)
    {
    }

  #endregion

  #region Public methods

    /// <summary>
    /// Writes the specified CMap to the stream as a PDF encoding CMap.
    /// </summary>
    /// <param name="cmap">
    /// The <see cref="PdfEncodingCMap"/> to write.
    /// </param>
    public void Write(PdfEncodingCMap cmap)
    {
        this.WriteCMapComments(cmap.Name.Value.ToString(), cmap.CharacterCollection);
        this.WriteCMapBegin();
        // Refers to the base CMap by name only; its mappings are not written here.
        if (cmap.Base != null)
        {
            this.WriteName(cmap.Base.Name.Value);
            this.WriteKeyword("usecmap");
            this.WriteEndOfLine();
            this.WriteEndOfLine();
        }
        this.WriteCIDSystemInfo(cmap.CharacterCollection);
        this.WritePostScriptDictionaryEntry(PdfName.Create("CMapName"), cmap.Name.Value);
        this.WritePostScriptDictionaryEntry(PdfName.Create("CMapType"), PdfInteger.One);
        // WMode is written as 1 for vertical writing and 0 for horizontal.
        this.WritePostScriptDictionaryEntry(PdfName.Create("WMode"), cmap.IsVerticalWritingMode ? PdfInteger.One : PdfInteger.Zero);
        this.WriteEndOfLine();
        if (cmap.codespaceRanges is not null && cmap.codespaceRanges.Length > 0)
        {
            this.WriteCodespaceRanges(cmap.codespaceRanges);
        }
        // The notdef block is written before the CID block, in the order the maps are checked
        // here.
        if (cmap.notdefMap is not null && cmap.notdefMap.Count > 0)
        {
            this.WriteCharacters(cmap.notdefMap, "beginnotdefchar", "endnotdefchar");
        }
        if (cmap.map is not null && cmap.map.Count > 0)
        {
            this.WriteCharacters(cmap.map, "begincidchar", "endcidchar");
        }
        this.WriteCMapEnd();
    }

  #endregion

  #region Private methods

    /// <summary>
    /// Splits the entries into blocks of at most 100, each prefixed by its count, so 250 entries
    /// give blocks of 100, 100 and 50; count holds the entries not yet assigned to a block.
    /// </summary>
    private void WriteCharacters(IDictionary<ByteArraySegment, int> dictionary, string beginKeyword, string endKeyword)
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
            this.WriteInt32(current.Value);
            this.WriteEndOfLine();
            // Opens a new block only when the current one is full and entries remain, so the last
            // block is closed once, after the loop.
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
