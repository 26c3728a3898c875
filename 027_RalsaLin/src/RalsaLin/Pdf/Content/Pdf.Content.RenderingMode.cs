/*
 * Converts between a single rendering mode value and fill, stroke and clip flags. A mode's
 * position in modeArray is read as a flag set, the flags are changed, and the position of the
 * resulting set in modesArray is cast back to a mode.
 */
namespace RalsaLin.Pdf.Content;

internal static class PdfRenderingModeHelper
{
    public static bool IsSet(this PdfRenderingMode mode, PdfRenderingModes flags)
        => IsSet((PdfRenderingModes)System.Array.IndexOf(modeArray, mode), flags);
    /// <summary>
    /// True only when every bit of flags is present in modes, so an empty flags value always gives
    /// true.
    /// </summary>
    public static bool IsSet(this PdfRenderingModes modes, PdfRenderingModes flags)
        => (modes & flags) == flags;

    private static readonly PdfRenderingModes[] modesArray = new[]
    {
            PdfRenderingModes.Fill,
            PdfRenderingModes.Stroke,
            PdfRenderingModes.Fill | PdfRenderingModes.Stroke,
            PdfRenderingModes.None,
            PdfRenderingModes.Fill | PdfRenderingModes.Clip,
            PdfRenderingModes.Stroke | PdfRenderingModes.Clip,
            PdfRenderingModes.Fill | PdfRenderingModes.Stroke | PdfRenderingModes.Clip,
            PdfRenderingModes.Clip
        };
    private static readonly PdfRenderingMode[] modeArray = new[]
    {
            PdfRenderingMode.None,
            PdfRenderingMode.Fill,
            PdfRenderingMode.Stroke,
            PdfRenderingMode.FillStroke,
            PdfRenderingMode.Clip,
            PdfRenderingMode.FillClip,
            PdfRenderingMode.StrokeClip,
            PdfRenderingMode.FillStrokeClip
        };

    public static PdfRenderingMode Set(this PdfRenderingMode mode, PdfRenderingModes flags, bool value)
    {
        var modes = (PdfRenderingModes)System.Array.IndexOf(modeArray, mode);
        modes = Set(modes, flags, value);
        // Array.IndexOf returns -1 when the flag set is absent from modesArray, and that -1
        // becomes the returned mode.
        return (PdfRenderingMode)System.Array.IndexOf(modesArray, modes);
    }
    public static PdfRenderingModes Set(this PdfRenderingModes modes, PdfRenderingModes flags, bool value)
    {
        if (!value)
        { return modes & ~flags; }
        return modes | flags;
    }
}
