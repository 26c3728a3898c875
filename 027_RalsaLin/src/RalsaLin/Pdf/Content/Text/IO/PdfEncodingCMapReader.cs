/*
 * Reads an encoding CMap stream into a PdfEncodingCMap that maps character codes to CIDs. It fills
 * two dictionaries, one for notdef mappings and one for CID mappings, from pairs of begin and end
 * operators. Each begin operator stores its entry count, and the matching end operator takes that
 * many groups of operands and resets the count to -1. BeginCMap must run before any mapping
 * operator and before CreateCMap, since it creates the dictionaries both use.
 */
namespace RalsaLin.Pdf.Content.Text.IO;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.IO;

using Binary;
using Pdf.Objects;
using Pdf.Objects.IO;

/// <summary>
/// Represents a PDF encoding CMap reader.
/// </summary>
internal sealed class PdfEncodingCMapReader : PdfCMapReader
{
    #region Protected properties

    /// <inheritdoc />
    protected override bool IsEncodingCMap => true;

    #endregion

  #region Private fields

    /// <summary>
    /// Entry count from beginnotdefchar, telling endnotdefchar how many code/CID pairs to take; -1
    /// while no such block is open.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int notdefcharCount = -1;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int notdefrangeCount = -1;

    /// <summary>
    /// Entry count from begincidchar, used by endcidchar to take two operands per entry; -1 while
    /// no such block is open.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int cidcharCount = -1;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int cidrangeCount = -1;

    /// <summary>
    /// Maps each code string to the CID used for it when its glyph is undefined; keys compare as
    /// PdfString and become raw values in CreateCMap.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Dictionary<PdfString, int> notdef;

    /// <summary>
    /// Maps each code string to its CID; a later mapping for the same code replaces an earlier one.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private Dictionary<PdfString, int> cid;

    #endregion

  #region Internal constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfEncodingCMapReader"/> class using the specified parameters.
    /// </summary>
    /// <param name="stream">
    /// The <see cref="Stream"/> containing the encoding CMap.
    /// </param>
    /// <param name="useCMap">
    /// The <see cref="PdfEncodingCMap"/> to use.
    /// </param>
    /// <param name="fileObjects">
    /// The <see cref="PdfFileObjectCollection"/> to which the CMap belongs.
    /// </param>
    internal PdfEncodingCMapReader(Stream stream, PdfEncodingCMap useCMap, PdfFileObjectCollection fileObjects)
      : base(stream, useCMap, fileObjects)
    {
    }

  #endregion

  #region Protected methods

    /// <inheritdoc />
    protected override void BeginCMap()
    {
        base.BeginCMap();
        // Fresh dictionaries for each CMap, so mappings read earlier do not carry over.
        this.notdef = new Dictionary<PdfString, int>();
        this.cid = new Dictionary<PdfString, int>();
    }

    /// <inheritdoc />
    /// <summary>Reads the whole CMap (this reader always makes an encoding CMap).</summary>
    public new PdfEncodingCMap Read() => (PdfEncodingCMap)base.Read();

    /// <summary>
    /// CMapName, CIDSystemInfo and WMode are read as a name, a dictionary and an integer; a
    /// non-zero WMode means vertical writing.
    /// </summary>
    protected override PdfCMap CreateCMap() => new PdfEncodingCMap(
                     new PdfEncodingCMapName((PdfName)this.CMapDictionary[PdfEmbeddedCMap.CMapNameEntryInfo]),
                     ((PdfDictionary)this.CMapDictionary[PdfEmbeddedCMap.CIDSystemInfoEntryInfo]).GetOrCreateAttachedObject<PdfCIDSystemInfo>(),
                     ((PdfInteger)this.CMapDictionary[PdfEmbeddedCMap.WModeEntryInfo]).Value != 0,
                     (PdfEncodingCMap)this.UseCMap,
                     this.GetCodespaceRanges(),
                     this.cid.ToDictionary((item) => item.Key.Value, (item) => item.Value),
                     this.notdef.ToDictionary((item) => item.Key.Value, (item) => item.Value));

    /// <inheritdoc />
    protected override void ReadOperation(string @operator)
    {
        OperandCollection operands;
        switch (@operator)
        {
            case "beginnotdefchar":
                // The single operand is the number of code/CID pairs that follow.
                operands = this.GetOperands(1);
                this.notdefcharCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endnotdefchar":
                // Takes two operands per entry, a code string followed by its CID.
                operands = this.GetOperands(this.notdefcharCount * 2);
                for (int i = 0, j = 0; i < this.notdefcharCount; i++, j += 2)
                {
                    this.notdef[operands.Get<PdfString>(j)] = operands.Get<PdfInteger>(j + 1).Value;
                }
                operands.Replace();
                // Marks that no notdefchar block is open.
                this.notdefcharCount = -1;
                break;
            case "beginnotdefrange":
                operands = this.GetOperands(1);
                this.notdefrangeCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endnotdefrange":
                // Takes three operands per entry: the low code, the high code and a CID.
                operands = this.GetOperands(this.notdefrangeCount * 3);
                for (int i = 0, j = 0; i < this.notdefrangeCount; i++, j += 3)
                {
                    // Every code in a notdef range maps to the same CID, so <20> <22> 5 maps all
                    // three codes to 5.
                    int cid = operands.Get<PdfInteger>(j + 2).Value;
                    var enumerator = this.GetStringRangeEnumerator(operands.Get<PdfString>(j), operands.Get<PdfString>(j + 1));
                    while (enumerator.MoveNext())
                    {
                        this.notdef[enumerator.Current] = cid;
                    }
                }
                operands.Replace();
                this.notdefrangeCount = -1;
                break;
            case "begincidchar":
                operands = this.GetOperands(1);
                this.cidcharCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endcidchar":
                operands = this.GetOperands(this.cidcharCount * 2);
                for (int i = 0, j = 0; i < this.cidcharCount; i++, j += 2)
                {
                    this.cid[operands.Get<PdfString>(j)] = operands.Get<PdfInteger>(j + 1).Value;
                }
                operands.Replace();
                this.cidcharCount = -1;
                break;
            case "begincidrange":
                operands = this.GetOperands(1);
                this.cidrangeCount = operands.Get<PdfInteger>(0).Value;
                operands.Replace();
                break;
            case "endcidrange":
                operands = this.GetOperands(this.cidrangeCount * 3);
                for (int i = 0, j = 0; i < this.cidrangeCount; i++, j += 3)
                {
                    int cid = operands.Get<PdfInteger>(j + 2).Value;
                    var enumerator = this.GetStringRangeEnumerator(operands.Get<PdfString>(j), operands.Get<PdfString>(j + 1));
                    while (enumerator.MoveNext())
                    {
                        // Unlike notdef ranges, the CID grows by one per code: <20> <22> 100 gives
                        // 100, 101 and 102.
                        this.cid[enumerator.Current] = cid++;
                    }
                }
                operands.Replace();
                this.cidrangeCount = -1;
                break;
            default:
                // Any other operator is handled by the base reader.
                base.ReadOperation(@operator);
                break;
        }
    }

    /// <inheritdoc />
    /// <remarks>
    /// Returns <see langword="null"/> if an encoding CMap does not indicate codespace ranges.
    /// </remarks>
    protected override ByteArraySegmentRange[]? GetCodespaceRanges() => base.GetCodespaceRanges();

    #endregion
}
