/*
 * Writes big-endian values named after font data types into the shared stream at its cursor,
 * mirroring the reader. The writes do not grow the stream, so callers raise Length first, as the
 * memory table data does.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

using System.IO;

internal readonly struct TrueTypeOpenWriter {
    private readonly TrueTypeOpenSharedStream stream;

    internal TrueTypeOpenWriter(TrueTypeOpenSharedStream stream) =>
        this.stream = stream;

    public uint Offset {
        get => (uint)stream.Position;
        set => stream.Position = TrueTypeOpenConvert.ToInt32(value);
    }

    /// <summary>
    /// Setting Length can grow the buffer's capacity. Getting it returns the logical length.
    /// </summary>
    public uint Length {
        get => (uint)stream.Length;
        set => stream.Length = TrueTypeOpenConvert.ToInt32(value);
    }

    public void WriteUInt8(byte value) =>
        stream.WriteByte(value);

    public void WriteInt8(sbyte value) =>
        stream.WriteByte((byte)value);

    public void WriteUInt16(ushort value) =>
        stream.WriteInt16(value);

    public void WriteInt16(short value) =>
        stream.WriteInt16(value);

    public void WriteUInt24(int value) =>
        stream.WriteInt24(value);

    /// <summary>
    /// The cast to int keeps the bit pattern, so a value such as 0xFFFFFFFF writes bytes FF FF FF
    /// FF.
    /// </summary>
    public void WriteUInt32(uint value) =>
        stream.WriteInt32((int)value);

    public void WriteInt32(int value) =>
        stream.WriteInt32(value);

    public void WriteFixed(int value) =>
        stream.WriteInt32(value);

    public void WriteFWORD(short value) =>
        stream.WriteInt16(value);

    /// <summary>
    /// Only the low 16 bits are written, so the cast to short does not change the bytes.
    /// </summary>
    public void WriteUFWORD(ushort value) =>
        stream.WriteInt16((short)value);

    public void WriteF2DOT14(short value) =>
        stream.WriteInt16(value);

    public void WriteLONGDATETIME(long value) =>
        stream.WriteInt64(value);

    public void WriteOffset16(ushort value) =>
        stream.WriteInt16(value);

    public void WriteOffset32(uint value) =>
        stream.WriteInt32((int)value);

    public void WriteTag(uint value) =>
        stream.WriteInt32((int)value);

    public void Write(byte[] buffer, int offset, int count) =>
        stream.Write(buffer, offset, count);

    /// <summary>
    /// Fills the shared buffer from the given stream with one read call. It returns the count
    /// actually read, which can be less than count.
    /// </summary>
    public int Write(Stream stream, int count) =>
        this.stream.Write(stream, count);

    public override string ToString() =>
        string.Format(null, "Offset = {0}, Length = {1}", Offset, Length);
}
