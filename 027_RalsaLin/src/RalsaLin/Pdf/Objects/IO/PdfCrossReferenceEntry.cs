/*
 * Holds one cross-reference entry as an entry type plus two numbers whose meaning depends on that
 * type, packed into a long and a ushort. Equality compares all three fields, and the hash packs
 * them into one int. UpdateFieldSizes is called per entry with shared ref maxima, so a caller can
 * accumulate the byte width each field needs across all entries.
 */
namespace RalsaLin.Pdf.Objects.IO
{
  using System;
  using System.Diagnostics;

  internal struct PdfCrossReferenceEntry : IEquatable<PdfCrossReferenceEntry>
  {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal const int MaxObjectNumber = 0x7FFFFF;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal const int MaxGenerationNumber = 0xFFFF;

    /// <summary>
    /// Ten decimal digits, the most that the 0000000000 offset pattern in ToString can show.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal const long MaxTableByteOffset = 9999999999L;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PdfCrossReferenceEntryType entryType;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly long byteOffsetOrObjectNumber;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal readonly ushort generationNumberOrObjectIndex;

    internal PdfCrossReferenceEntry(PdfCrossReferenceEntryType entryType, long byteOffsetOrObjectNumber, int generationNumberOrObjectIndex)
    {
      this.entryType = entryType;
      this.byteOffsetOrObjectNumber = byteOffsetOrObjectNumber;
      // In an unchecked context the cast keeps only 16 bits; values above MaxGenerationNumber are
      // not checked here.
      this.generationNumberOrObjectIndex = (ushort)generationNumberOrObjectIndex;
    }

    public bool IsDefined
    { get { return this.entryType != PdfCrossReferenceEntryType.Undefined; } }

    public PdfCrossReferenceEntryType EntryType
    { get { return this.entryType; } }

    public long ByteOffsetOrObjectNumber
    { get { return this.byteOffsetOrObjectNumber; } }

    public int GenerationNumberOrObjectIndex
    { get { return this.generationNumberOrObjectIndex; } }

    internal void UpdateFieldSizes(
      int[] w,
      ref long maxByteOffsetOrObjectNumber,
      ref ushort maxGenerationNumberOrObjectIndex)
    {
      // Any non-table entry forces a one-byte type field; w[0] is never reset to zero here.
      if (this.entryType != PdfCrossReferenceEntryType.Table)
        w[0] = 1;

      // take into account all w_1 bytes 
      while (this.byteOffsetOrObjectNumber > maxByteOffsetOrObjectNumber)
      {
        // Each pass widens the covered range by one byte. E.g. a maximum of 0xFF with w[1] at 1
        // and a value of 300 gives 0xFFFF and w[1] at 2. Negative values never enter the loop.
        maxByteOffsetOrObjectNumber = (maxByteOffsetOrObjectNumber << 8) | 0xFF;
        w[1]++;
      }

      // take into account all w_2 bytes
      while (this.generationNumberOrObjectIndex > maxGenerationNumberOrObjectIndex)
      {
        // The ushort maximum stops at 0xFFFF, which every stored value fits, so the loop always
        // ends.
        maxGenerationNumberOrObjectIndex = (ushort)(maxGenerationNumberOrObjectIndex << 8 | 0xFF);
        w[2]++;
      }
    }

    public bool Equals(PdfCrossReferenceEntry other)
    {
      return this.entryType == other.entryType && this.byteOffsetOrObjectNumber == other.byteOffsetOrObjectNumber && this.generationNumberOrObjectIndex == other.generationNumberOrObjectIndex;
    }

    public override bool Equals(object obj)
    {
      if (!(obj is PdfCrossReferenceEntry))
        return false;

      return this.Equals((PdfCrossReferenceEntry)obj);
    }

    public override int GetHashCode()
    {
      // Bits 0-1 hold the type and bits 2-30 the low 29 offset bits. A nonzero generation then
      // replaces the top bits, taking more of them as it grows. E.g. generation 5 keeps bits 0-26
      // and places 5 from bit 27 upward.
      var result = ((byte)this.entryType & 0x3);
      result |= unchecked((int)((this.byteOffsetOrObjectNumber & 0x1FFFFFFF) << 2));
      if (this.generationNumberOrObjectIndex > 0)
      {
        if (this.generationNumberOrObjectIndex <= 0xF)
        {
          result &= 0x7FFFFFF;
          result |= this.generationNumberOrObjectIndex << 27;
        }
        else if (this.generationNumberOrObjectIndex <= 0xFF)
        {
          // MaxObjectNumber serves here only as the 23-bit mask 0x7FFFFF.
          result &= MaxObjectNumber;
          result |= this.generationNumberOrObjectIndex << 23;
        }
        else if (this.generationNumberOrObjectIndex <= 0xFFF)
        {
          result &= 0x7FFFF;
          result |= this.generationNumberOrObjectIndex << 19;
        }
        else
        {
          result &= 0x7FFF;
          result |= unchecked((int)(this.generationNumberOrObjectIndex << 15));
        }
      }

      return result;
    }

    public override string ToString()
    {
      // E.g. offset 17 and generation 0 print as 0000000017 00000, followed by the entry type.
      return Messages.Format("{0:0000000000} {1:00000} {2}", this.byteOffsetOrObjectNumber, this.generationNumberOrObjectIndex, this.entryType);
    }

    public static bool operator ==(PdfCrossReferenceEntry first, PdfCrossReferenceEntry second)
    {
      return first.Equals(second);
    }

    public static bool operator !=(PdfCrossReferenceEntry first, PdfCrossReferenceEntry second)
    {
      return !(first == second);
    }
  }
}
