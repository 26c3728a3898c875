/*
 * Reads a ToUnicode CMap stream into a PdfToUnicodeCMap that maps character codes to destination
 * byte strings. The bfchar, bfrange and cidrange operators all feed one dictionary, which
 * BeginCMap creates, so BeginCMap must run before them and before CreateCMap. Each begin operator
 * stores its entry count, and the matching end operator takes that many operand groups and resets
 * the count to -1. When the stream declares no codespace ranges and uses no other CMap,
 * GetCodespaceRanges infers them from the length of the mapped codes.
 */
using RalsaLin.Pdf.Text;
namespace RalsaLin.Pdf.Content.Text.IO;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

using Binary;
using CharacterCollections;
using Pdf.Objects;
using Pdf.Objects.IO;

/// <summary>
/// Represents a PDF ToUnicode CMap reader.
/// </summary>
internal sealed class PdfToUnicodeCMapReader : PdfCMapReader
{
    #region Protected properties

    /// <inheritdoc />
    protected override bool IsEncodingCMap => false;

  #endregion

  #region Private fields

    /// <summary>
    /// Entry count from beginbfchar; -1 while no such block is open.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int bfcharCount = -1;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int bfrangeCount = -1;

    /// <summary>
    /// Entry count from begincidrange, used by endcidrange to take three operands per entry.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int cidRangeCount = -1;

    /// <summary>
    /// Code string to destination string; a later mapping for the same code replaces the earlier
    /// one.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Dictionary<PdfString, PdfString> bf;

  #endregion

  #region Internal constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfToUnicodeCMapReader"/> class using the specified parameters.
    /// </summary>
    /// <param name="stream">
    /// The <see cref="Stream"/> containing the encoding CMap.
    /// </param>
    /// <param name="useCMap">
    /// The <see cref="PdfToUnicodeCMap"/> to use.
    /// </param>
    /// <param name="fileObjects">
    /// The <see cref="PdfFileObjectCollection"/> to which the CMap belongs.
    /// </param>
    internal PdfToUnicodeCMapReader(Stream stream, PdfToUnicodeCMap useCMap, PdfFileObjectCollection fileObjects)
      : base(stream, useCMap, fileObjects)
    {
    }

  #endregion

  #region Protected methods

    /// <inheritdoc />
    protected override void BeginCMap()
    {
        base.BeginCMap();
        this.bf = new Dictionary<PdfString, PdfString>();
    }

    /// <inheritdoc />
    /// <summary>Reads the whole CMap (this reader always makes a ToUnicode CMap).</summary>
    public new PdfToUnicodeCMap Read() => (PdfToUnicodeCMap)base.Read();

    protected override PdfCMap CreateCMap() => new PdfToUnicodeCMap(
                     (PdfToUnicodeCMap)this.UseCMap,
                     this.GetCodespaceRanges(),
                     this.bf.ToDictionary((item) => item.Key.Value, (item) => item.Value.Value));

    /// <inheritdoc />
    protected override void ReadOperation(string @operator)
    {
        OperandCollection operands;
        switch (@operator)
        {
            case "beginbfchar":
                operands = this.GetOperands(1);
                this.bfcharCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endbfchar":
                // Takes two string operands per entry, the code and its destination.
                operands = this.GetOperands(this.bfcharCount * 2);
                for (int i = 0, j = 0; i < this.bfcharCount; i++, j += 2)
                {
                    this.bf[operands.Get<PdfString>(j)] = operands.Get<PdfString>(j + 1);
                }
                operands.Replace();
                this.bfcharCount = -1;
                break;
            case "beginbfrange":
                operands = this.GetOperands(1);
                this.bfrangeCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endbfrange":
                // An endbfrange with an empty operand stack takes no operands and only resets the
                // count.
                if (this.OperandStackCount > 0)
                {
                    operands = this.GetOperands(this.bfrangeCount * 3);
                    for (int i = 0, j = 0; i < this.bfrangeCount; i++, j += 3)
                    {
                        // The destination is either a string, from which successive values are
                        // generated, or an array with one string per code in the range; other
                        // operand types add no mapping.
                        var to = operands[j + 2];
                        switch (to.ObjectType)
                        {
                            case PdfBasicObjectType.String:
                            {
                                PdfString toString = (PdfString)to;
                                var fromEnumerator = this.GetStringRangeEnumerator(operands.Get<PdfString>(j), operands.Get<PdfString>(j + 1));
                                // Started at the destination with no end, this enumerator is
                                // advanced once per source code, so the n-th code in the source
                                // range gets the n-th value it yields.
                                var toEnumerator = this.GetStringRangeEnumerator(toString, default);
                                while (fromEnumerator.MoveNext())
                                {
                                    toEnumerator.MoveNext();
                                    this.bf[fromEnumerator.Current] = toEnumerator.Current;
                                }
                                break;
                            }
                            case PdfBasicObjectType.Array:
                            {
                                PdfArray toArray = (PdfArray)to;
                                int code = 0;
                                var fromEnumerator = this.GetStringRangeEnumerator(operands.Get<PdfString>(j), operands.Get<PdfString>(j + 1));
                                while (fromEnumerator.MoveNext())
                                {
                                    // The array is read in step with the source range, so it needs
                                    // at least as many elements as the range has codes.
                                    this.bf[fromEnumerator.Current] = (PdfString)toArray[code++];
                                }
                                break;
                            }
                        }
                    }
                    operands.Replace();
                }
                this.bfrangeCount = -1;
                break;
            case "begincidrange":
                operands = this.GetOperands(1);
                this.cidRangeCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endcidrange":
                operands = this.GetOperands(this.cidRangeCount * 3);
                for (int i = 0, j = 0; i < this.cidRangeCount; i++, j += 3)
                {
                    // The CID becomes a two-byte big-endian destination keeping only its low 16
                    // bits, so CID 300 becomes the bytes 0x01 0x2C.
                    int cid = operands.Get<PdfInteger>(j + 2).Value;

                    var fromEnumerator = this.GetStringRangeEnumerator(operands.Get<PdfString>(j), operands.Get<PdfString>(j + 1));
                    var toEnumerator = this.GetStringRangeEnumerator(PdfString.Create(PdfStringForm.Hexadecimal, new byte[] { (byte)(cid >> 8), (byte)cid }), default);

                    while (fromEnumerator.MoveNext())
                    {
                        toEnumerator.MoveNext();
                        this.bf[fromEnumerator.Current] = toEnumerator.Current;
                    }
                }
                operands.Replace();
                this.cidRangeCount = -1;
                break;
            default:
                base.ReadOperation(@operator);
                break;
        }
    }

    /// <inheritdoc />
    protected override ByteArraySegmentRange[]? GetCodespaceRanges()
    {
        // Declared ranges are used as they are; inference runs only when there are none and no
        // other CMap is used.
        var codespaceRanges = base.GetCodespaceRanges();
        if (codespaceRanges is null && this.UseCMap is null)
        {
            // Uses the length of the first code enumerated: a 2-byte code or an empty map selects
            // two-byte ranges, and any other length selects one-byte ranges.
            int glyphCodeLength = 2;
            foreach (var codeArray in this.bf.Keys)
            {
                glyphCodeLength = codeArray.Length;
                break;
            }
            codespaceRanges = (glyphCodeLength == 2) ? PdfToUnicodeCMaps.TwoByteCodespaceRanges : PdfToUnicodeCMaps.OneByteCodespaceRanges;
        }
        return codespaceRanges;
    }

    #endregion
}
