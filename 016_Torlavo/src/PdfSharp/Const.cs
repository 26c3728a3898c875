/*
 * Groups named double constants in one internal static class; because they are const, each value
 * is compiled into the code that uses it.
 */
using System.Runtime.CompilerServices;

namespace PdfSharp
{
    internal static class Const
    {
        public const double Deg2Rad = 0.017453292519943295;
        public const double ItalicSkewAngleSinus = 0.3420201433256687;
        public const double BoldEmphasis = 0.02;
        public const double κ = 0.5522847498307935;
    }
}
