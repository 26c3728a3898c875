/*
 * Defines the named dash patterns, each with phase 0, and a reverse lookup that
 * PdfLineDashPattern.ToString uses for display names.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content;

internal static class PdfLineDashPatterns
{
    internal static string? GetName(PdfLineDashPattern value)
    {
        names.TryGetValue(value, out string? result);
        return result;
    }

    /// <summary>
    /// Built with the internal constructor, so these values skip validation.
    /// </summary>
    public static readonly PdfLineDashPattern Solid = new(Empty<double>.Array, 0);

    public static readonly PdfLineDashPattern Dash = new(new double[] { 8, 4 }, 0);

    public static readonly PdfLineDashPattern DashDot = new(new double[] { 8, 2, 2, 2 }, 0);

    public static readonly PdfLineDashPattern DashDotDot = new(new double[] { 6, 2, 2, 2, 2, 2 }, 0);

    public static readonly PdfLineDashPattern Dot = new(new double[] { 2 }, 0);

    /// <summary>
    /// Must stay below the pattern fields, because static initialisers run in textual order. The
    /// keys use struct equality, so new(0, 8, 4) also maps to "Dash".
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly Dictionary<PdfLineDashPattern, string> names = new()
    {
        { Solid, nameof(Solid) },
        { Dash, nameof(Dash) },
        { DashDot, nameof(DashDot) },
        { DashDotDot, nameof(DashDotDot) },
        { Dot, nameof(Dot) }
    };
}
