/*
 * A per-thread, growable byte buffer with a cursor, used as scratch space for big-endian font
 * data. Open returns the single instance kept in a thread-static holder, so every caller on one
 * thread shares the same buffer and must Reset it before use. Dispose does nothing, which lets
 * using blocks hand the buffer back for reuse. Length is a logical size kept apart from the
 * array's capacity. Reads and writes check only the array's bounds, not Length.
 */
using System;
using System.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

internal sealed class TrueTypeOpenSharedStream : IDisposable {
    [ThreadStatic]
    private static Holder? holder;

    private byte[] buffer;
    private int position;
    private int length;

    private TrueTypeOpenSharedStream() =>
        this.buffer = new byte[4096];

    /// <summary>
    /// The instance is created on the first call on each thread; later calls on that thread return
    /// the same object.
    /// </summary>
    public static TrueTypeOpenSharedStream Open() =>
        (holder ??= new Holder { Instance = new TrueTypeOpenSharedStream() }).Instance;

    public void Dispose() {
    }

    public int Position {
        get => position;
        set => position = value;
    }

    public int Length {
        get => length;
        set {
            // Capacity doubles until it fits; 4096 grows to 8192, then 16384, for a length of
            // 10000. Above int.MaxValue / 2 it jumps straight to the requested value, so the shift
            // cannot overflow.
            if (buffer.Length < value) {
                int capacity = this.buffer.Length;
                while (capacity < value) {
                    capacity = capacity > int.MaxValue / 2 ? value : capacity << 1;
                }
                byte[] newBuffer = new byte[capacity];
                // Only the first length bytes are carried over into the new array.
                Buffer.BlockCopy(buffer, 0, newBuffer, 0, length);
                buffer = newBuffer;
            }
            length = value;
        }
    }

    /// <summary>
    /// Reset keeps the array and its bytes. Only the cursor and the length go back to zero.
    /// </summary>
    public void Reset() {
        position = 0;
        length = 0;
    }

    public byte ReadByte() =>
        buffer[position++];

    public void WriteByte(byte value) =>
        buffer[position++] = value;

    public int ReadInt16() {
		// Big-endian: bytes 0x12 and 0x34 give 0x1234.
		int value = (buffer[position] << 8) | buffer[position + 1];
        position += 2;
        return value;
    }

    public void WriteInt16(int value) {
        buffer[position] = (byte)(value >> 8);
        buffer[position + 1] = (byte)value;
        position += 2;
    }

    public int ReadInt24() {
		int value = (buffer[position] << 16) | (buffer[position + 1] << 8) | buffer[position + 2];
        position += 3;
        return value;
    }

    public void WriteInt24(int value) {
        buffer[position] = (byte)(value >> 16);
        buffer[position + 1] = (byte)(value >> 8);
        buffer[position + 2] = (byte)value;
        position += 3;
    }

    public int ReadInt32() {
		int value = (buffer[position] << 24) | (buffer[position + 1] << 16) | (buffer[position + 2] << 8) | buffer[position + 3];
        position += 4;
        return value;
    }

    public void WriteInt32(int value) {
        buffer[position] = (byte)(value >> 24);
        buffer[position + 1] = (byte)(value >> 16);
        buffer[position + 2] = (byte)(value >> 8);
        buffer[position + 3] = (byte)value;
        position += 4;
    }

    public long ReadInt64() {
        // The low word is cast to uint so its sign bit cannot spread into the high 32 bits when
        // the two are combined.
        long value = (((long)((buffer[position] << 24) | (buffer[position + 1] << 16) | (buffer[position + 2] << 8) | buffer[position + 3])) << 32) |
                     (uint)((buffer[position + 4] << 24) | (buffer[position + 5] << 16) | (buffer[position + 6] << 8) | buffer[position + 7]);
        position += 8;
        return value;
    }

    public void WriteInt64(long value) {
        buffer[position] = (byte)(value >> 56);
        buffer[position + 1] = (byte)(value >> 48);
        buffer[position + 2] = (byte)(value >> 40);
        buffer[position + 3] = (byte)(value >> 32);
        buffer[position + 4] = (byte)(value >> 24);
        buffer[position + 5] = (byte)(value >> 16);
        buffer[position + 6] = (byte)(value >> 8);
        buffer[position + 7] = (byte)value;
        position += 8;
    }

    public void Read(byte[] array, int offset, int count) {
        Buffer.BlockCopy(buffer, position, array, offset, count);
        position += count;
    }

    public void Write(byte[] array, int offset, int count) {
        Buffer.BlockCopy(array, offset, buffer, position, count);
        position += count;
    }

    /// <summary>
    /// Direction is from the buffer's side: this Read copies buffer bytes out to the stream, and
    /// Write below fills the buffer from the stream.
    /// </summary>
    public void Read(Stream stream, int count) {
        stream.Write(buffer, position, count);
        position += count;
    }

    public int Write(Stream stream, int count) {
        // Makes a single Stream.Read call, which may return fewer than count bytes. Callers
        // compare the result with count.
        int realCount = stream.Read(buffer, position, count);
        position += realCount;
        return realCount;
    }

    /// <summary>
    /// Reads the length - actualLength bytes past the data as one big-endian value. Any size
    /// outside 0 to 3 gives -1 without moving the cursor.
    /// </summary>
    public int ReadPadding(int actualLength, out int size) {
		size = length - actualLength;
        switch (size) {
            case 3:
                return ReadInt24();
            case 2:
                return ReadInt16();
            case 1:
                return ReadByte();
            case 0:
                return 0;
            default:
                return -1;
        }
    }

    public int WritePadding() {
		// Rounds up to a multiple of four: 13 becomes 16, giving 3 padding bytes, while 16 needs
		// none.
		int paddedLength = (length + 3) & ~3;
		int size = paddedLength - length;
        if (size > 0) {
            // Setting Length grows the array if needed. The zeros are written at position, not at
            // the old length.
            Length = paddedLength;
            switch (size) {
                case 3:
                    WriteInt24(0);
                    break;
                case 2:
                    WriteInt16(0);
                    break;
                case 1:
                    WriteByte(0);
                    break;
            }
        }
        return size;
    }

    /// <summary>
    /// Adds big-endian 32-bit words from position to length, wrapping on overflow. The span is
    /// expected to be padded to a multiple of four.
    /// </summary>
    public int CalculateCheckSum(bool isHead) {
        int checkSum = 0;
        while (position < length) {
            checkSum += ReadInt32();
        }
        if (isHead) {
            // For the head table, the word at offset 8 is subtracted back out, so the table must
            // start at buffer offset 0.
            position = 8;
            checkSum -= ReadInt32();
        }
        return checkSum;
    }

    public override string ToString() =>
        string.Format(null, "Position = {0}, Length = {1}", Position, Length);

    /// <summary>
    /// A reference wrapper for the thread-static field, so the instance is created lazily per
    /// thread.
    /// </summary>
    private sealed class Holder {
        public TrueTypeOpenSharedStream? Instance;
    }
}
