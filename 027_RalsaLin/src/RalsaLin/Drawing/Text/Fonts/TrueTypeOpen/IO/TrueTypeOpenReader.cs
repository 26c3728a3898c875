/*
 * Wraps the shared stream with big-endian reads named after font data types. Each one casts the
 * stream's int or long result to the width and signedness its name implies.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

using System.IO;

internal readonly struct TrueTypeOpenReader {
    private readonly TrueTypeOpenSharedStream stream;

    internal TrueTypeOpenReader(TrueTypeOpenSharedStream stream) =>
        this.stream = stream;

    /// <summary>
    /// Offset is the shared stream's cursor. Setting it converts through
    /// TrueTypeOpenConvert.ToInt32.
    /// </summary>
    public uint Offset {
        get => (uint)stream.Position;
        set => stream.Position = TrueTypeOpenConvert.ToInt32(value);
    }

    public uint Length =>
        (uint)stream.Length;

    public byte ReadUInt8() =>
        (byte)stream.ReadByte();

    public sbyte ReadInt8() =>
        (sbyte)stream.ReadByte();

    public ushort ReadUInt16() =>
        (ushort)stream.ReadInt16();

    public short ReadInt16() =>
        (short)stream.ReadInt16();

    /// <summary>
    /// The 24-bit value comes back as a non-negative int, because only three bytes are combined.
    /// </summary>
    public int ReadUInt24() =>
        stream.ReadInt24();

    public uint ReadUInt32() =>
        (uint)stream.ReadInt32();

    public int ReadInt32() =>
        stream.ReadInt32();

    public int ReadFixed() =>
        stream.ReadInt32();

    public short ReadFWORD() =>
        (short)stream.ReadInt16();

    public ushort ReadUFWORD() =>
        (ushort)stream.ReadInt16();

    public short ReadF2DOT14() =>
        (short)stream.ReadInt16();

    public long ReadLONGDATETIME() =>
        stream.ReadInt64();

    public ushort ReadOffset16() =>
        (ushort)stream.ReadInt16();

    public uint ReadOffset32() =>
        (uint)stream.ReadInt32();

    public uint ReadTag() =>
        (uint)stream.ReadInt32();

    public void Read(byte[] buffer, int offset, int count) =>
        stream.Read(buffer, offset, count);

    /// <summary>
    /// Copies count bytes from the shared buffer, starting at the current offset, out into the
    /// given stream.
    /// </summary>
    public void Read(Stream stream, int count) =>
        this.stream.Read(stream, count);

    /// <summary>
    /// Sums from the current offset to the end, so callers set Offset first; Create sets it to 0.
    /// </summary>
    public uint CalculateCheckSum(bool isHead) =>
        (uint)stream.CalculateCheckSum(isHead);

    /// <summary>
    /// Sets the stream length to length, then writes zeros at the current offset up to the next
    /// multiple of four. The offset should equal length, or the padding lands elsewhere.
    /// </summary>
    public void UpdatePadding(uint length) {
        stream.Length = TrueTypeOpenConvert.ToInt32(length);
        stream.WritePadding();
    }

    public override string ToString() =>
        string.Format(null, "Offset = {0}, Length = {1}", Offset, Length);
}
