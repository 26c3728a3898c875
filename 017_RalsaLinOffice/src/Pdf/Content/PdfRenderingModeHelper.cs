/*
 * Converts text rendering modes to and from combinations of Fill, Stroke and Clip flags, so one
 * paint aspect can be tested or toggled while the others are kept. Modes are turned into flags by
 * their position in one array, and flags back into modes by their position in the other.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System;

    internal static class PdfRenderingModeHelper
    {
        /// <summary>
        /// Position i holds the flags of the mode whose numeric value is i; every combination of
        /// Fill, Stroke and Clip appears once, so any result built from those flags maps back to a
        /// mode.
        /// </summary>
        private static readonly PdfRenderingModes[] modesArray =
        [
            PdfRenderingModes.Fill,
            PdfRenderingModes.Stroke,
            PdfRenderingModes.Fill | PdfRenderingModes.Stroke,
            PdfRenderingModes.None,
            PdfRenderingModes.Fill | PdfRenderingModes.Clip,
            PdfRenderingModes.Stroke | PdfRenderingModes.Clip,
            PdfRenderingModes.Fill | PdfRenderingModes.Stroke | PdfRenderingModes.Clip,
            PdfRenderingModes.Clip
        ];
        /// <summary>
        /// Ordered so that each mode's position, cast to flags, is its flag combination, as the
        /// casts in IsSet and Set require.
        /// </summary>
        private static readonly PdfRenderingMode[] modeArray =
        [
            PdfRenderingMode.None,
            PdfRenderingMode.Fill,
            PdfRenderingMode.Stroke,
            PdfRenderingMode.FillStroke,
            PdfRenderingMode.Clip,
            PdfRenderingMode.FillClip,
            PdfRenderingMode.StrokeClip,
            PdfRenderingMode.FillStrokeClip
        ];

        public static bool IsSet(this PdfRenderingMode mode, PdfRenderingModes flags) =>
            ((PdfRenderingModes)Array.IndexOf(modeArray, mode)).IsSet(flags);

        public static bool IsSet(this PdfRenderingModes modes, PdfRenderingModes flags) =>
            (modes & flags) == flags;

        public static PdfRenderingMode Set(
            this PdfRenderingMode mode, 
            PdfRenderingModes flags, 
            bool value)
        {
            // Example: FillStrokeClip sits at position 7, read as Fill|Stroke|Clip. Clearing Clip
            // leaves Fill|Stroke, which is at position 2 of modesArray, so the mode with value 2
            // is returned.
            var modes = (PdfRenderingModes)Array.IndexOf(modeArray, mode);
            modes = modes.Set(flags, value);
            return (PdfRenderingMode)Array.IndexOf(modesArray, modes);
        }

        public static PdfRenderingModes Set(
            this PdfRenderingModes modes, 
            PdfRenderingModes flags, 
            bool value) =>
            value ? modes | flags : modes & ~flags;
    }
}
