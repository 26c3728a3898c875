/*
 * Holds per-character data for a content string. Sequential layout keeps the fields in memory in
 * the order they are declared, and Status takes one byte through its byte-backed enum.
 */
using RalsaLin.Binary;

using System.Runtime.InteropServices;

namespace RalsaLin.Pdf.Content
{
    [StructLayout(LayoutKind.Sequential)]
    internal struct PdfContentChar
    {
        internal ByteArraySegment Code;
        internal int Id;
        internal PdfContentCharStatus Status;
        internal double PositionAdjustment;
        internal double Displacement;
        internal PdfPoint PositionVector;
        internal int UnicodeLength;
    }
}
