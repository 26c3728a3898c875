/*
 * Annotation flag bits that combine as a bit field, with extension helpers to test for bits and to
 * switch a group of bits on or off without touching the others.
 */
using System;

namespace RalsaLin.Office.Pdf.Annotations
{
    [Serializable]
    [Flags()]
    internal enum PdfAnnotationFlags
    {
        None = 0,

        Invisible = 0x1,
        Hidden = 0x2,
        Print = 0x4,
        NoZoom = 0x8,
        NoRotate = 0x10,
        NoView = 0x20,
        ReadOnly = 0x40,
        Locked = 0x80,
        ToggleNoView = 0x100,
        LockedContents = 0x200
    }

    internal static class PdfAnnotationFlagsHelper
    {
        public static bool Has(this PdfAnnotationFlags field, PdfAnnotationFlags value)
        {
            // True only when every bit of value is set, so testing None always returns true.
            return ((field & value) == value);
        }

        public static PdfAnnotationFlags Set(this PdfAnnotationFlags field, PdfAnnotationFlags flags, bool value)
        {
            return value ? (field | flags) : (PdfAnnotationFlags)((int)field & ~(int)flags);
        }
    }
}
