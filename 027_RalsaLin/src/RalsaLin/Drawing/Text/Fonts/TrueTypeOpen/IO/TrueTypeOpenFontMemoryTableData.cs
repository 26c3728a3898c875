/*
 * Keeps one font table's bytes in memory, padded to a four-byte boundary, together with the
 * unpadded length and a checksum, so the table can be written back without parsing it again.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

internal sealed class TrueTypeOpenFontMemoryTableData : TrueTypeOpenFontTableData {
    private readonly byte[] paddedBytes;
    private readonly uint length;
    private readonly uint checkSum;

    private TrueTypeOpenFontMemoryTableData(byte[] paddedBytes, uint length, uint checkSum) {
        this.paddedBytes = paddedBytes;
        this.length = length;
        this.checkSum = checkSum;
    }

    internal static TrueTypeOpenFontMemoryTableData Create(TrueTypeOpenReader reader, uint length, bool isHead) {
        // The shared stream must already hold the table from offset 0. UpdatePadding sets the
        // length to the real size and appends zeros at that offset; for example, 13 becomes 16.
        reader.Offset = length;
        reader.UpdatePadding(length);

        reader.Offset = 0;
        byte[] paddedBytes = new byte[(int)reader.Length];
        reader.Read(paddedBytes, 0, paddedBytes.Length);

        reader.Offset = 0;
        // Summing runs over the padded bytes, so padding must come first. isHead removes the word
        // at offset 8.
        uint checkSum = reader.CalculateCheckSum(isHead);

        return new TrueTypeOpenFontMemoryTableData(paddedBytes, length, checkSum);
    }

    /// <summary>
    /// Grows the writer's length, then copies the padded bytes at its current offset. It returns
    /// the unpadded length and the stored checksum.
    /// </summary>
    internal override uint Write(TrueTypeOpenWriter writer, out uint? checkSum) {
        writer.Length += (uint)paddedBytes.Length;
        writer.Write(paddedBytes, 0, paddedBytes.Length);

        checkSum = this.checkSum;
        return length;
    }
}
