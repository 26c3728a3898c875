/*
 * Base for in-memory table payloads that write themselves and report their length and an optional
 * checksum.
 */
namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen.IO;

internal abstract class TrueTypeOpenFontTableData {
    internal abstract uint Write(TrueTypeOpenWriter writer, out uint? checkSum);
}
