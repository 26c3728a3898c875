/*
 * Defines constants for drawing: a degree-to-radian factor, an italic skew sine and a bold
 * emphasis amount.
 */
using PdfSharp.Drawing;
using PdfSharp.Internal;
namespace PdfSharp
{
    internal static class Const
    {
        public const double Deg2Rad = 0.017453292519943295;
        public const double ItalicSkewAngleSinus = 0.3420201433256687;
        public const double BoldEmphasis = 0.02;
        /// <summary>
        /// κ is 4(√2−1)/3, the Bézier control-point factor for approximating a quarter circle.
        /// </summary>
        public const double κ = 0.5522847498307935;
    }
}
