using System;

namespace RalsaLin.PDF
{
    /// <summary>
    /// The base of the converters (PDF document, RTF reader, DOCX writer): the Win32 drawing
    /// records they share, used as field and parameter types only.
    /// </summary>
    public class ConverterBase
    {
        internal struct RECT
        {
            public int left, top, right, bottom;
        }

        internal struct OP_POINT
        {
            public int x, y;
        }

        internal struct SIZE
        {
            public int cx, cy;
        }

        internal class XFORM
        {
            public float eM11, eM12, eM21, eM22, eDx, eDy;
        }

        internal class LOGFONT
        {
            public int lfHeight, lfWidth, lfEscapement, lfOrientation, lfWeight;
            public byte lfItalic, lfUnderline, lfStrikeOut, lfCharSet, lfOutPrecision, lfClipPrecision, lfQuality, lfPitchAndFamily;
            public string lfFaceName;
        }

        internal class TEXTMETRIC
        {
            public int tmHeight, tmAscent, tmDescent, tmInternalLeading, tmExternalLeading, tmAveCharWidth, tmMaxCharWidth;
        }
    }
}

namespace RalsaLin.PDF.Core
{
    // The helpers a PDF context holds (object writer, miscellany, deflate and encryption stages).
    // PdfContext holds them as fields only.
    internal class PdfWriter2
    {
    }

    internal class CMisc
    {
    }

    internal class Deflater
    {
    }

    internal class Encryptor
    {
    }
}
