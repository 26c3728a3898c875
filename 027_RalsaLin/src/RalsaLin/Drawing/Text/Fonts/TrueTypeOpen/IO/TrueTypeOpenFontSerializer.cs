/*
 * Recognises single fonts and font collections by their first four bytes and hands the parsed
 * start of the file to the matching file reader. Deserialize copies only the fixed 12-byte header
 * and the table directory, or the collection offset list, into this thread's shared stream. It
 * then leaves the cursor where TrueTypeOpenFontFile.Read or TrueTypeOpenCollectionFontFile.Read
 * continues. A short read or an unrecognised tag returns null.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing.Text.Fonts.IO;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

internal sealed class TrueTypeOpenFontSerializer : FontSerializer {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly string[] supportedFileExtensions = {
		".TTF",
		".OTF",
		".TTC",
		".OTC"
	};

    public override IEnumerable<string> SupportedFileExtensions =>
        supportedFileExtensions;

    public override Font? Deserialize(FontFile file) {
        using var stream = TrueTypeOpenSharedStream.Open();
        // The shared stream is reused on this thread, so its cursor and length are cleared before
        // any bytes are copied in.
        stream.Reset();
        var reader = new TrueTypeOpenReader(stream);

        FontFile keepOpenFile = file.ToKeepOpen();

        bool isFont;
        FontFileTag fileTag;
        ushort numTables = 0;
        ushort majorVersion = 0;
        ushort minorVersion = 0;
        uint numFonts = 0;
        {
            using Stream fileStream = keepOpenFile.Open();

            // Twelve bytes cover both layouts. A single font has the tag, numTables and three more
            // 16-bit fields; a collection has the tag, two version fields and numFonts.
            stream.Length = 12;
            if (stream.Write(fileStream, 12) < 12) {
                return null;
            }
            stream.Position = 0;
            fileTag = (FontFileTag)reader.ReadUInt32();
            switch (fileTag) {
                case FontFileTag._0x00010000:
                case FontFileTag.OTTO:
                case FontFileTag.@true:
					isFont = true;
                    numTables = reader.ReadUInt16();
                    stream.Position = stream.Length;
                    // Each table record is 16 bytes, so 10 tables append 160 bytes after the
                    // 12-byte header.
                    int tableSize = numTables << 4;
                    stream.Length += tableSize;
                    if (stream.Write(fileStream, tableSize) < tableSize) {
                        return null;
                    }
					// Offset 6 is just past numTables, where the font file reader resumes.
					stream.Position = 6;
					break;
                case FontFileTag.ttcf:
					isFont = false;
                    majorVersion = reader.ReadUInt16();
                    minorVersion = reader.ReadUInt16();
                    numFonts = reader.ReadUInt32();
                    // Four bytes per offset, plus 12 for the version 2 DSIG tag, length and
                    // offset. For example, 3 fonts at version 2 need 24 bytes.
                    long requiredBytes = (long)numFonts << 2;
                    if (majorVersion == 2) {
						requiredBytes += 12;
					}
                    // Rejects counts that would overflow the int-sized buffer or, for seekable
                    // files, exceed the bytes left. Both checks run before the buffer is grown.
                    if (requiredBytes > int.MaxValue - stream.Length ||
                        (fileStream.CanSeek && requiredBytes > fileStream.Length - fileStream.Position)) {
                        return null;
                    }
                    int bytesToWrite = (int)requiredBytes;
					stream.Length += bytesToWrite;
                    if (stream.Write(fileStream, bytesToWrite) < bytesToWrite) {
                        return null;
                    }
					// Offset 12 is just past numFonts, where TTCHeader.Read starts reading
					// offsets.
					stream.Position = 12;
                    break;
                default:
                    return null;
            }
        }

        // The file stream opened above is already disposed here, and the readers get keepOpenFile
        // together with the shared stream's contents.
        return isFont
            ? new TrueTypeOpenFont(TrueTypeOpenFontFile.Read(keepOpenFile, (uint)fileTag, numTables, reader))
            : new TrueTypeOpenCollectionFont(TrueTypeOpenCollectionFontFile.Read(keepOpenFile, (uint)fileTag, majorVersion, minorVersion, numFonts, reader));
    }
}
