/*
 * Settings for content-stream writing. The base writer gets fixed values: LF line endings,
 * recommended format options and six flags. This class adds a switch that starts each operator on
 * a new line and a minimum size that is passed along whenever buffered content is copied into its
 * stream.
 */
namespace RalsaLin.Pdf.Content.IO;

using System.Diagnostics;
using Objects.IO;
using Objects.IO.Serialization;

internal sealed class PdfContentWriterSettings : PdfWriterSettings
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal const int MinCompressionSizeConstant = 256;

    internal PdfContentWriterSettings() : base
    (
        PdfCharInfo.Lf,
        PdfFormatOptions.Recommended,
        true,
        true,
        false,
        true,
        false,
        false
    )
    { }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool NewLineOnOperation { get; set; } = true;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int MinCompressionSize { get; set; } = MinCompressionSizeConstant;
}
