/*
 * Defines, nested inside PdfContext, the fixed-layout records, font-table readers and
 * document-model classes that the rest of the converter shares, together with its flag, permission
 * and message-code constants. The sequentially laid-out structs with MarshalAs attributes have
 * fixed native sizes and byte offsets. The plain structs follow the field order of
 * enhanced-metafile records. The font-table classes fill their fields in their constructors by
 * passing one byte array and one offset by reference to the static MakeUint, MakeUshort and
 * MakeString helpers, so the order of those calls sets the order in which values are taken from
 * the data. The static constructor allocates the shared message-string table before any instance
 * exists.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace RalsaLin.PDF.Core
{
/// <summary>
/// Carries references to its collaborators (document, converter, object writer, compressor,
/// encryptor) and static message state shared by every instance; the nested types below are reached
/// as PdfContext.Name from outside.
/// </summary>
public class PdfContext
{
  /// <summary>
  /// Holds a bounding box followed by a start point and an end point, in the same order as the body
  /// of a metafile arc record; the field types come from ConverterBase.
  /// </summary>
  internal struct StrArc
  {
    internal ConverterBase.RECT rclBox;
    internal ConverterBase.OP_POINT ptlStart;
    internal ConverterBase.OP_POINT ptlEnd;
  }

  /// <summary>
  /// Sequential with CharSet.Unicode, so each ByValTStr field takes two bytes per character inline.
  /// Worked size: 2 sign bytes padded to 4, plus a 4-byte bool, gives 8; twelve ints bring it to
  /// 56; CertName adds 600, DateTime 100 and reserved 300, for 1056 bytes in all.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  public struct StrPdfField
  {
    /// <summary>
    /// ByValArray with SizeConst 2: when the struct is marshalled, a non-null array whose length is
    /// not exactly 2 is rejected with an argument exception, so create it as new byte[2].
    /// </summary>
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    public byte[] sign;

    /// <summary>
    /// Under default marshalling a bool field becomes a 4-byte Win32 BOOL, not one byte, and that
    /// shifts the native offset of every later field.
    /// </summary>
    public bool begin;

    public int page;

    public int x;

    public int y;

    public int width;

    public int height;

    public int OrigY;

    public int type;

    public int obj;

    public int ObjSign;

    public int ObjField;

    public int SigSpaceOff;

    public int SigSpaceLen;

    /// <summary>
    /// SizeConst 300 counts characters including the terminating null, so at most 299 characters
    /// survive marshalling and longer names are cut off; the field takes 600 bytes.
    /// </summary>
    [MarshalAs(UnmanagedType.ByValTStr, SizeConst=300)]
    public string CertName;

    /// <summary>
    /// Holds at most 49 characters plus the terminator in 100 bytes. Inside this struct the simple
    /// name DateTime binds to this string field, so code here that needs the system type must write
    /// System.DateTime.
    /// </summary>
    [MarshalAs(UnmanagedType.ByValTStr, SizeConst=50)]
    public string DateTime;

    /// <summary>
    /// Fixed 300-byte tail; the same exact-length rule as sign applies when marshalling.
    /// </summary>
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=300)]
    public byte[] reserved;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public StrPdfField Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfField Copy()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public byte[] ToByteArray()
    {
      return null;
    }
  }

  /// <summary>
  /// Has the same fields in the same order as StrPdfAlphaPict. There are no strings, so CharSet has
  /// no effect: 2 sign bytes pad to 4, and seven ints follow, for 32 bytes.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfJpeg
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int SrcWidth;

    internal int SrcHeight;

    internal int DestX;

    internal int DestY;

    internal int DestWidth;

    internal int DestHeight;

    internal int length;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfJpeg Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfJpeg Copy()
    {
      return default;
    }
  }

  /// <summary>
  /// Matches StrPdfJpeg field for field, so it has the same 32-byte native layout, and a record
  /// written as one can be read back as the other.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfAlphaPict
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int SrcWidth;

    internal int SrcHeight;

    internal int DestX;

    internal int DestY;

    internal int DestWidth;

    internal int DestHeight;

    internal int length;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfAlphaPict Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfAlphaPict Copy()
    {
      return default;
    }
  }

  /// <summary>
  /// Native size: 4 bytes for the padded sign, 28 for the seven ints from ShapeType to height, 4
  /// for the marshalled bool fill, 16 for alpha, color, PenWidth and PenType, then the 40-byte
  /// reserved array, giving 92 bytes.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfShape
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int ShapeType;

    internal int x;

    internal int y;

    internal int x2;

    internal int y2;

    internal int width;

    internal int height;

    internal bool fill;

    internal int alpha;

    internal int color;

    internal int PenWidth;

    internal int PenType;

    [MarshalAs(UnmanagedType.ByValArray, SizeConst=40)]
    internal byte[] reserved;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfShape Initialize()
    {
      return default;
    }
  }

  /// <summary>
  /// Fixed-size twin of ClsPdfElem: same fields in the same order, plus the sign prefix and the
  /// reserved tail. With the two marshalled bools counted at 4 bytes and ListText at 20, the native
  /// size adds up to exactly 256 bytes.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfElem
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int type;

    internal int level;

    internal int line;

    internal int HeadingLevel;

    internal int LeftIndent;

    internal int RightIndent;

    internal int FirstIndent;

    internal int ParaFlags;

    internal int pflags;

    internal int SpaceBefore;

    internal int SpaceAfter;

    internal int SpaceBetween;

    internal int flow;

    internal int TextAngle;

    internal bool filled;

    internal int BkColor;

    internal int x;

    internal int y;

    internal int width;

    internal int height;

    internal int LeftMargin;

    internal int RightMargin;

    internal int TopMargin;

    internal int BotMargin;

    internal int LeftBrdrWidth;

    internal int RightBrdrWidth;

    internal int TopBrdrWidth;

    internal int BotBrdrWidth;

    internal int flags;

    internal int LeftBrdrColor;

    internal int RightBrdrColor;

    internal int TopBrdrColor;

    internal int BotBrdrColor;

    /// <summary>
    /// Holds 9 characters plus the terminator; longer list text such as a long numbered prefix is
    /// truncated when marshalled, while ClsPdfElem.ListText has no such limit.
    /// </summary>
    [MarshalAs(UnmanagedType.ByValTStr, SizeConst=10)]
    internal string ListText;

    internal int RowSpan;

    internal int ColSpan;

    internal int FirstMcid;

    internal int LastMcid;

    internal int CellId;

    internal int CellLevel;

    internal int row;

    internal int ParentCell;

    internal int ParaId;

    internal int obj;

    internal int AttribObj;

    internal int parent;

    internal int FirstChild;

    internal int LastChild;

    internal int UnsortedIdx;

    [MarshalAs(UnmanagedType.ByValArray, SizeConst=40)]
    internal byte[] reserved;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfElem Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfElem Copy()
    {
      return default;
    }
  }

  internal class ClsPdfElemSortByLineAndLevel : IComparer<ClsPdfElem>
  {
    [MethodImpl(MethodImplOptions.NoInlining)]
    public int Compare(PdfContext.ClsPdfElem x, PdfContext.ClsPdfElem y)
    {
      return 0;
    }
  }


  /// <summary>
  /// Native layout: 4 bytes for the padded sign, 12 for level, page and y, then 200 for name, which
  /// keeps 99 characters at most.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfBkm
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int level;

    internal int page;

    internal int y;

    [MarshalAs(UnmanagedType.ByValTStr, SizeConst=100)]
    internal string name;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfBkm Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfBkm Copy()
    {
      return default;
    }
  }

  /// <summary>
  /// url takes 1001 UTF-16 units (2002 bytes) and dominates the size; addresses longer than 1000
  /// characters are cut when marshalled. The total is 2034 bytes, padded to 2036 for 4-byte
  /// alignment.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfHlink
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int page;

    internal int x;

    internal int y;

    internal int width;

    internal int height;

    internal int type;

    internal int obj;

    [MarshalAs(UnmanagedType.ByValTStr, SizeConst=1001)]
    internal string url;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfHlink Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfHlink Copy()
    {
      return default;
    }
  }

  /// <summary>
  /// The edges are stored as left, right, top, bottom, which is not the left, top, right, bottom
  /// order of a RECT, so copying positionally between the two mixes up right and top.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfRadio
  {
    [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
    internal byte[] sign;

    internal int page;

    internal int left;

    internal int right;

    internal int top;

    internal int bottom;

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfRadio Initialize()
    {
      return default;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void SetSize()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal StrPdfRadio Copy()
    {
      return default;
    }
  }

  /// <summary>
  /// Two bools (IsXparent and NonStruct) marshal as 4 bytes each. Total: 4 for the sign, 8 for
  /// FontId and expand, 4, 20 for five ints, 4, 12 for three ints, and 32 reserved, which gives 84
  /// bytes.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfFontId
{
  [MarshalAs(UnmanagedType.ByValArray, SizeConst=2)]
  internal byte[] sign;

  internal int FontId;

  internal int expand;

  internal bool IsXparent;

  internal int XparentColor;

  internal int BaseHeight;

  internal int ScaleX;

  internal int TwipsSize;

  internal int CellId;

  internal bool NonStruct;

  internal int BkColor;

  internal int YAdj;

  internal int artifact;

  [MarshalAs(UnmanagedType.ByValArray, SizeConst=32)]
  internal byte[] reserved;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrPdfFontId Initialize()
  {
    return default;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void SetSize()
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrPdfFontId Copy()
  {
    return default;
  }
}

/// <summary>
/// Plain class with no marshalling attributes; the raw file bytes in pData are kept beside four
/// integer slots for related object numbers.
/// </summary>
internal class ClsEmbedFile
  {
    internal string FileName;

    internal string desc;

    internal byte[] pData;

    internal int NameObj;

    internal int AfObj;

    internal int FileSpecObj;

    internal int DataObj;

    internal string MimeType;
  }

/// <summary>
/// This is a reference type, so storing a ClsState in a list and then changing the same instance
/// also changes the stored entry; saving a state needs a new instance for each save.
/// </summary>
internal class ClsState
  {
    internal float sx;

    internal float sy;

    internal float tx;

    internal float ty;

    internal int PathFlag;

    internal bool PathWritten;

    internal bool WritingPath;

    internal bool PathEndWritten;

    internal ConverterBase.XFORM xm;

    internal bool StIntersectClipRect;

    internal ConverterBase.RECT StClipRect;

    internal int StMapMode;

    internal uint StCurBrushIdx;
}

  /// <summary>
  /// Four 16-bit values give an 8-byte record that stores origin plus size, not right and bottom
  /// edges; each value lies in the range -32768 to 32767.
  /// </summary>
  internal struct StrRect16
{
  internal short x;

  internal short y;

  internal short width;

  internal short height;
}

  /// <summary>
  /// Field order follows the body of a metafile mask-blit record: bounds, destination rectangle,
  /// raster operation, source origin, source transform, source background colour and bitmap
  /// locators, then the mask origin and the mask locators.
  /// </summary>
  internal struct StrMaskBlt
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int xDest;

  internal int yDest;

  internal int cxDest;

  internal int cyDest;

  internal uint dwRop4;

  internal int xSrc;

  internal int ySrc;

  /// <summary>
  /// These six floats form an affine transform: x' = eM11*x + eM21*y + eDx and y' = eM12*x + eM22*y
  /// + eDy. With eM11 = eM22 = 2, the shears at 0 and eDx = 10, the point (3,4) maps to (16,8).
  /// </summary>
  internal float eM11;

  internal float eM12;

  internal float eM21;

  internal float eM22;

  internal float eDx;

  internal float eDy;

  internal uint BkColorSrc;

  internal uint iUsageSrc;

  /// <summary>
  /// Each off/cb pair gives an offset and a byte count that locate the bitmap header and the pixel
  /// bits inside the record's bytes; a count of zero means that part is absent.
  /// </summary>
  internal uint offBmiSrc;

  internal uint cbBmiSrc;

  internal uint offBitsSrc;

  internal uint cbBitsSrc;

  internal int xMask;

  internal int yMask;

  internal uint iUsageMask;

  internal uint offBmiMask;

  internal uint cbBmiMask;

  internal uint offBitsMask;

  internal uint cbBitsMask;
}

  /// <summary>
  /// Shares the StrMaskBlt layout up to cbBitsSrc and has no mask fields. With no padding its size
  /// is 92 bytes: 32 for bounds and destination, 4 for dwRop, 8 for the source origin, 24 for the
  /// transform and 24 for the colour, usage and locators.
  /// </summary>
  internal struct StrBitBlt
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int xDest;

  internal int yDest;

  internal int cxDest;

  internal int cyDest;

  internal uint dwRop;

  internal int xSrc;

  internal int ySrc;

  internal float eM11;

  internal float eM12;

  internal float eM21;

  internal float eM22;

  internal float eDx;

  internal float eDy;

  internal uint crBkColorSrc;

  internal uint iUsageSrc;

  internal uint offBmiSrc;

  internal uint cbBmiSrc;

  internal uint offBitsSrc;

  internal uint cbBitsSrc;
}

  /// <summary>
  /// Same as StrBitBlt with the source size appended at the end, so a source of cxSrc by cySrc
  /// pixels is scaled onto cxDest by cyDest; 100×50 onto 200×100 doubles both axes.
  /// </summary>
  internal struct StrStretchBlt
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int xDest;

  internal int yDest;

  internal int cxDest;

  internal int cyDest;

  internal uint dwRop;

  internal int xSrc;

  internal int ySrc;

  internal float eM11;

  internal float eM12;

  internal float eM21;

  internal float eM22;

  internal float eDx;

  internal float eDy;

  internal uint BkColor;

  internal uint iUsageSrc;

  internal uint offBmiSrc;

  internal uint cbBmiSrc;

  internal uint offBitsSrc;

  internal uint cbBitsSrc;

  internal int cxSrc;

  internal int cySrc;
}

  /// <summary>
  /// Has the same fields in the same order as StrStretchBlt, with the source size last.
  /// </summary>
  internal struct StrAlphaBlend
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int xDest;

  internal int yDest;

  internal int cxDest;

  internal int cyDest;

  internal uint dwRop;

  internal int xSrc;

  internal int ySrc;

  internal float eM11;

  internal float eM12;

  internal float eM21;

  internal float eM22;

  internal float eDx;

  internal float eDy;

  internal uint BkColor;

  internal uint iUsageSrc;

  internal uint offBmiSrc;

  internal uint cbBmiSrc;

  internal uint offBitsSrc;

  internal uint cbBitsSrc;

  internal int cxSrc;

  internal int cySrc;
}

  /// <summary>
  /// The order differs from StrStretchBlt: the source size comes before the bitmap locators, and
  /// the destination size comes last, after dwRop, so neither layout can be read with the other's
  /// field sequence.
  /// </summary>
  internal struct StrStretchDiBits
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int xDest;

  internal int yDest;

  internal int xSrc;

  internal int ySrc;

  internal int cxSrc;

  internal int cySrc;

  internal uint offBmiSrc;

  internal uint cbBmiSrc;

  internal uint offBitsSrc;

  internal uint cbBitsSrc;

  internal uint iUsageSrc;

  internal uint dwRop;

  internal int cxDest;

  internal int cyDest;
}

/// <summary>
/// The sign here is three bytes, not the two used by the other records; it is padded to 4 before
/// the three ints, so the struct takes 16 bytes.
/// </summary>
[StructLayout(LayoutKind.Sequential, CharSet=CharSet.Unicode)]
  internal struct StrPdfPictAltText
{
  [MarshalAs(UnmanagedType.ByValArray, SizeConst=3)]
  internal byte[] sign;

  internal int len;

  internal int charset;

  internal int CellId;
}

  internal struct StrHandleTable
{
  internal bool InUse;

  internal bool IsBrush;

  internal uint style;

  internal uint color;

  internal uint HatchStyle;
}

  internal struct StrExtEx
{
  internal uint cx;

  internal uint cy;
}

  internal struct StrOrgEx
{
  internal uint x;

  internal uint y;
}

internal class ClsFontFile
{
  internal ConverterBase.LOGFONT lFont;

  internal byte[] FontData;

  internal int FontDataSize;

  internal int ObjNbr;

  internal int CMapObjNbr;

  internal ushort[] glyph;

    internal ushort[] MapChar1;

    internal ushort[] MapChar2;

    internal ushort[] MapChar3;

    internal int TotalGlyphs;

  internal int MaxGlyphs;

  internal ushort[] chars;

  internal int TotalChars;

  internal int MaxChars;

  internal bool IsOpenType;

  internal byte[] LowGlyphs;

  internal int[] ExtFont;

  internal int TotalExtFonts;

    internal string DocTypeFace;

    internal int DocCharSet;
  }

/// <summary>
/// Holds the fixed 10-byte header of one glyph outline: five signed 16-bit values, the contour
/// count first and then the bounding box.
/// </summary>
internal class ClsGlyph
{
  internal short NumContours;

  internal short xMin;

  internal short yMin;

  internal short xMax;

  internal short yMax;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsGlyph(byte[] data, ref int off)
  {
    // Each read gets the same offset by reference, so a reader that moves it leaves it on the next
    // value; the order of these five calls is the order of the values in data. The unchecked cast
    // keeps the 16-bit pattern, so 0xFFFF becomes -1, and a negative contour count marks a
    // composite glyph in the font format.
    this.NumContours = (short) PdfContext.MakeUshort(data, ref off);
    this.xMin = (short) PdfContext.MakeUshort(data, ref off);

    this.yMin = (short) PdfContext.MakeUshort(data, ref off);

    this.xMax = (short) PdfContext.MakeUshort(data, ref off);

    this.yMax = (short) PdfContext.MakeUshort(data, ref off);

  }
}

  internal struct StrRectangle
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;
}

/// <summary>
/// Reads the first two 16-bit words of one composite-glyph component, its flags and the index of
/// the component glyph; the arguments and transform that the flags call for come after them and are
/// not read here.
/// </summary>
internal class ClsCompoundGlyph
{
  internal ushort flags;

  internal ushort GlyphIdx;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsCompoundGlyph(byte[] data, ref int off)
  {
    // flags is read before GlyphIdx because that is their order in the component record; both
    // share the caller's offset.
    this.flags = PdfContext.MakeUshort(data, ref off);

    this.GlyphIdx = PdfContext.MakeUshort(data, ref off);
  }
}

/// <summary>
/// elpHatch is pointer-sized, so the native size depends on the process: 24 bytes in 32-bit, and in
/// 64-bit the IntPtr is aligned to offset 16, which gives 28 bytes padded to 32.
/// </summary>
internal struct EXTLOGPEN
{
  internal uint elpPenStyle;

  internal uint elpWidth;

  internal uint elpBrushStyle;

  internal uint elpColor;

  internal IntPtr elpHatch;

  internal uint elpNumEntries;
}

/// <summary>
/// Stores the pen width as two separate ints instead of a point struct, which gives the same
/// 16-byte layout as style, width point and colour.
/// </summary>
internal struct LOGPEN
{
  internal uint lopnStyle;

  internal int lopnWidthX;

  internal int lopnWidthY;

  internal uint lopnColor;
}

  internal struct StrPointRec
{
  internal uint x;

  internal uint y;
}

  /// <summary>
  /// Fixed part of a 16-bit poly-polygon record: bounds, the number of polygons and the total
  /// number of points. The per-polygon counts and the 16-bit points follow it in the record.
  /// </summary>
  internal struct StrPolyPolygon16
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int PolyCount;

  internal int PointCount;
}

  /// <summary>
  /// The same 20-byte shape as StrPolygon16: a bounding rectangle and then a point count; the
  /// 16-bit points follow in the record.
  /// </summary>
  internal struct StrPolyBezier16
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int count;
}

  internal struct StrPolygon16
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal int count;
}

  internal struct StrRectF
{
  internal float x;

  internal float y;

  internal float width;

  internal float height;
}

  internal struct StrPointF
{
  internal float x;

  internal float y;
}

  /// <summary>
  /// Follows the metafile extended-text record: bounds, graphics mode and scales, then the text
  /// block with its reference point, character count, string offset, options, clip rectangle and
  /// the offset of the character-spacing array.
  /// </summary>
  internal struct StrExtTextOut
{
  internal int BoundsLeft;

  internal int BoundsTop;

  internal int BoundsRight;

  internal int BoundsBottom;

  internal uint iGraphicsMode;

  internal float exScale;

  internal float eyScale;

  internal int RefPointX;

  internal int RefPointY;

  internal uint nChars;

  internal uint offString;

  internal uint fOptions;

  internal int ClipRectLeft;

  internal int ClipRectTop;

  internal int ClipRectRight;

  internal int ClipRectBottom;

  internal uint offDx;
}

  /// <summary>
  /// cbRgnData counts the bytes of region data after this fixed part; that data starts with a
  /// header shaped like StrRgnDataHeader. ihBrush indexes the metafile's object table.
  /// </summary>
  internal struct StrFillRgn
{
  internal ConverterBase.RECT rclBounds;

  internal int cbRgnData;

  internal int ihBrush;
}

  /// <summary>
  /// Holds a byte array, so assigning one StrMetaObject to another copies the array reference, and
  /// both copies then point to the same data.
  /// </summary>
  internal struct StrMetaObject
{
  internal bool InUse;

  internal int ObjectType;

  internal int ImageType;

  internal int MetaType;

  internal int PixelWidth;

  internal int PixelHeight;

  internal int stride;

  internal uint PixelFormat;

  internal int BitmapType;

  internal byte[] data;

  internal int PenUnit;

  internal float PenWidth;

  internal int StartCap;

  internal int EndCap;

  internal int LineJoin;

  internal float MeterLimit;

  internal int LineStyle;

  internal int PenAlignment;

  internal int DashedLineCapType;

  internal int DashedLineOffset;

  internal int BrushType;

  internal uint BrushColor;

  internal int HashStyle;

  internal uint ForeColor;

  internal uint BackColor;


  }

/// <summary>
/// lbHatch is a 4-byte int here, so the struct is 12 bytes; see LOGBRUSH64 for the wide form.
/// </summary>
internal struct LOGBRUSH
{
  internal uint lbStyle;

  internal uint lbColor;

  internal int lbHatch;
}

/// <summary>
/// The 8-byte lbHatch is aligned to offset 8, which here needs no padding, so the struct is 16
/// bytes: 4 + 4 + 8.
/// </summary>
internal struct LOGBRUSH64
{
  internal uint lbStyle;

  internal uint lbColor;

  internal long lbHatch;
}

  internal struct StrValF
{
  internal float val;
}

  /// <summary>
  /// The header is 32 bytes: four ints followed by the bounding rectangle. nCount rectangles,
  /// taking nRgnSize bytes, follow it in the region data.
  /// </summary>
  internal struct StrRgnDataHeader
{
  internal int dwSize;

  internal int iType;

  internal int nCount;

  internal int nRgnSize;

  internal ConverterBase.RECT rcBound;
}

/// <summary>
/// Mirrors the font 'head' table; each creation and modification timestamp is split into two 32-bit
/// halves, and IndexToLocFormat chooses 16-bit (0) or 32-bit (1) offsets in the glyph location
/// table.
/// </summary>
internal class ClsHead
{
  internal uint version;

  internal uint FontRevision;

  internal uint CheckSumAdj;

  internal uint MagicNumber;

  internal ushort flags;

  internal ushort UnitsPerEm;

  internal uint DateCreated1;

  internal uint DateCreated2;

  internal uint DateModified1;

  internal uint DateModified2;

  internal short xMin;

  internal short yMin;

  internal short xMax;

  internal short yMax;

  internal ushort MacStyle;

  internal ushort LowestRecPPEM;

  internal short fontDirectionHint;

  internal short IndexToLocFormat;

  internal short GlyphDataFormat;
}

/// <summary>
/// Mirrors the font 'hhea' table. Glyphs past NumOfLongHorMetrics reuse the last advance width:
/// with 100 glyphs and a value of 90, glyphs 90 to 99 all take the width of entry 89.
/// </summary>
internal class ClsHhea
{
  internal uint version;

  internal short ascent;

  internal short descent;

  internal short LineGap;

  internal ushort AdvanceWidthMax;

  internal short MinLeftSideBearing;

  internal short MinRightSideBearing;

  internal short xMaxExtent;

  internal short CaretSlopeRise;

  internal short CaretSlopeRun;

  internal ushort CaretOffset;

  internal short[] reserved;

  internal short MetricDataFormat;

  internal ushort NumOfLongHorMetrics;
}

/// <summary>
/// Mirrors the font 'maxp' table; valid glyph indices run from 0 to NumGlyphs - 1.
/// </summary>
internal class ClsMaxp
{
  internal uint version;

  internal ushort NumGlyphs;

  internal ushort MaxPointers;

  internal ushort MaxContours;

  internal ushort MaxComponentPointers;

  internal ushort MaxComponentContours;

  internal ushort MaxZones;

  internal ushort MaxTwilightPointers;

  internal ushort MaxStorage;

  internal ushort MaxFunctionDefs;

  internal ushort MaxInstructionDefs;

  internal ushort MaxStackElements;

  internal ushort MaxSizeOfInstructions;

  internal ushort MaxComponentElements;

  internal ushort MaxComponentDepth;
}

/// <summary>
/// The font offset table at the start of the file: 12 bytes, followed by NumTables directory
/// entries.
/// </summary>
internal class ClsOffset
{
  internal uint ScalerType;

  internal ushort NumTables;

  internal ushort SearchRange;

  internal ushort EntrySelector;

  internal ushort RangeShift;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsOffset(byte[] data, ref int off)
  {
    // The five reads take 4+2+2+2+2 bytes in the font's order, all through the shared offset.
    this.ScalerType = PdfContext.MakeUint(data, ref off);
    this.NumTables = PdfContext.MakeUshort(data, ref off);

    // In the font format, SearchRange is 16 times the largest power of two that does not exceed
    // NumTables, EntrySelector is that power's exponent, and RangeShift is NumTables*16 -
    // SearchRange. For 10 tables that gives 128, 3 and 32.
    this.SearchRange = PdfContext.MakeUshort(data, ref off);

    this.EntrySelector = PdfContext.MakeUshort(data, ref off);

    this.RangeShift = PdfContext.MakeUshort(data, ref off);

  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void Save(byte[] data, ref int off)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static int SizeOf()
  {
    return 0;
  }
}

/// <summary>
/// One 16-byte table-directory entry: a four-character tag, a checksum, and the table's offset from
/// the start of the file and its length.
/// </summary>
internal class ClsTableDir
{
  internal string type;

  internal uint CheckSum;

  internal int offset;

  internal int length;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsTableDir(byte[] data, ref int off)
  {
    // The tag is always four bytes; the three reads after it share the same offset and must stay
    // in tag, checksum, offset, length order.
    this.type = PdfContext.MakeString(data, ref off, 4);
    this.CheckSum = PdfContext.MakeUint(data, ref off);

    // Casting a uint to int in an unchecked context wraps values above int.MaxValue, so 0x80000000
    // becomes -2147483648.
    this.offset = (int) PdfContext.MakeUint(data, ref off);

    this.length = (int) PdfContext.MakeUint(data, ref off);

  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void Save(byte[] data, ref int off)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static int SizeOf()
  {
    return 0;
  }
}

/// <summary>
/// The 4-byte cmap header; NumSubtables 8-byte encoding records follow it.
/// </summary>
internal class ClsCmapHdr
{
  internal ushort version;

  internal ushort NumSubtables;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsCmapHdr(byte[] data, ref int off)
  {
    // version comes before the subtable count in the table.
    this.version = PdfContext.MakeUshort(data, ref off);
    this.NumSubtables = PdfContext.MakeUshort(data, ref off);
  }
}

/// <summary>
/// offset is measured from the start of the cmap table, not from the start of the file, and is kept
/// as a uint.
/// </summary>
internal class ClsCmapSubTable
{
  internal ushort PlatformId;

  internal ushort PlatformSpecId;

  internal uint offset;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsCmapSubTable(byte[] data, ref int off)
  {
    // The order is platform, then platform-specific encoding, then the 32-bit offset.
    this.PlatformId = PdfContext.MakeUshort(data, ref off);
    this.PlatformSpecId = PdfContext.MakeUshort(data, ref off);

    this.offset = PdfContext.MakeUint(data, ref off);
  }
}

/// <summary>
/// Reads only the 6-byte header of a cmap subtable (format, length, language); the constructor does
/// not assign glyphs.
/// </summary>
internal class ClsCmapFmt
{
  internal ushort fmt;

  internal ushort length;

  internal ushort language;

  internal byte[] glyphs;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsCmapFmt(byte[] data, ref int off)
  {
    this.fmt = PdfContext.MakeUshort(data, ref off);
    this.length = PdfContext.MakeUshort(data, ref off);

    this.language = PdfContext.MakeUshort(data, ref off);
  }
}

/// <summary>
/// The 14-byte header of a format 4 cmap subtable; the segment arrays that follow are not read
/// here.
/// </summary>
internal class ClsCmapFmt4
{
  internal ushort fmt;

  internal ushort length;

  internal ushort language;

  internal ushort SegCount;

  internal ushort SearchRange;

  internal ushort EntrySelector;

  internal ushort RangeShift;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsCmapFmt4(byte[] data, ref int off)
  {
    this.fmt = PdfContext.MakeUshort(data, ref off);
    this.length = PdfContext.MakeUshort(data, ref off);

    this.language = PdfContext.MakeUshort(data, ref off);

    // This receives the raw fourth word, which the font format defines as twice the segment count,
    // so a stored 8 means four segments.
    this.SegCount = PdfContext.MakeUshort(data, ref off);

    this.SearchRange = PdfContext.MakeUshort(data, ref off);

    this.EntrySelector = PdfContext.MakeUshort(data, ref off);

    this.RangeShift = PdfContext.MakeUshort(data, ref off);

  }
}

/// <summary>
/// The 16-byte header of a format 12 cmap subtable; unlike format 4, length and language are
/// 32-bit. nGroups records of 12 bytes follow, so 3 groups take 36 bytes.
/// </summary>
internal class ClsCmapFmt12
{
  internal ushort fmt;

  internal ushort reserved;

  internal uint length;

  internal uint language;

  internal uint nGroups;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsCmapFmt12(byte[] data, ref int off)
  {
    // The 16-bit format and reserved words come before the three 32-bit values, all read through
    // one shared offset.
    this.fmt = PdfContext.MakeUshort(data, ref off);
    this.reserved = PdfContext.MakeUshort(data, ref off);

    this.length = PdfContext.MakeUint(data, ref off);

    this.language = PdfContext.MakeUint(data, ref off);

    this.nGroups = PdfContext.MakeUint(data, ref off);

  }
}

internal class ClsMcid
{
  internal int page;

  internal int McidNbr;

  internal int FontId;

  internal int PointSize2;

  internal int TextColor;

  internal int BkColor;

  internal int TextAngle;

  internal int ParaId;

  internal int obj;

  internal bool IsNonStruct;

  internal string ActualText;

  internal int NonStructCharSet;

  internal bool SuppressText;
}

/// <summary>
/// The byte order is blue, green, red, reserved, so red 0x12, green 0x34 and blue 0x56 are stored
/// as the bytes 56 34 12 00.
/// </summary>
internal struct RGBQUAD
{
  internal byte rgbBlue;

  internal byte rgbGreen;

  internal byte rgbRed;

  internal byte rgbReserved;
}

/// <summary>
/// The same fields in the same order as StrPdfElem, without the sign and reserved bytes and without
/// the 9-character limit on ListText.
/// </summary>
internal class ClsPdfElem
{
  internal int type;

  internal int level;

  internal int line;

  internal int HeadingLevel;

  internal int LeftIndent;

  internal int RightIndent;

  internal int FirstIndent;

  internal int ParaFlags;

  internal int pflags;

  internal int SpaceBefore;

  internal int SpaceAfter;

  internal int SpaceBetween;

  internal int flow;

  internal int TextAngle;

  internal bool filled;

  internal int BkColor;

  internal int x;

  internal int y;

  internal int width;

  internal int height;

  internal int LeftMargin;

  internal int RightMargin;

  internal int TopMargin;

  internal int BotMargin;

  internal int LeftBrdrWidth;

  internal int RightBrdrWidth;

  internal int TopBrdrWidth;

  internal int BotBrdrWidth;

  internal int flags;

  internal int LeftBrdrColor;

  internal int RightBrdrColor;

  internal int TopBrdrColor;

  internal int BotBrdrColor;

  internal string ListText;

  internal int RowSpan;

  internal int ColSpan;

  internal int FirstMcid;

  internal int LastMcid;

  internal int CellId;

  internal int CellLevel;

  internal int row;

  internal int ParentCell;

  internal int ParaId;

  internal int obj;

  internal int AttribObj;

  internal int parent;

  internal int FirstChild;

  internal int LastChild;

  internal int UnsortedIdx;
}

internal class ClsEnumFonts
{
  internal ConverterBase.LOGFONT[] pLogFont;

  internal int TotalLogFonts;

  internal int MaxLogFonts;
}

internal class ClsPdfFont
{
  internal string typeface;

  internal ConverterBase.LOGFONT lFont;

  internal int obj;

  internal int AttribObj;

  internal bool IsUnicode;

  internal int FontFileIdx;

  internal int PointSize2;
}

internal class ClsPdfPict
{
  internal byte[] pStream;

  internal int len;

  internal int width;

  internal int height;

  internal int obj;

  internal int BitCount;

  internal PdfContext.RGBQUAD[] pColor;

  internal byte[] pMem;

  internal int pMemSize;

  internal int TerPict;

  internal int SubPict;

  internal bool encrypted;

  internal bool IsXparent;

  internal int XparentColor;

  internal bool HasAlphaChannel;

  internal int AlphaPictId;

  internal bool IsAlphaChannel;

  internal bool IsJpeg;
}

internal class ClsPdfOut
{
    internal BinaryWriter oFile;

    internal char[] buf;

    internal int BufLen;

    internal int BufIndex;

    internal int StreamType;

    internal char[] pContent;

    internal int ContentLen;

    internal int ContentMaxLen;

    internal char[] pResource;

    internal int ResourceLen;

    internal int ResourceMaxLen;

    internal char[] pField;

    internal int FieldLen;

    internal int FieldMaxLen;

    internal char[] text;

    internal int TextLen;

    internal int MaxTextLen;

    internal bool SpacePending;

    internal bool WritingControl;

    internal int GroupLevel;

    internal int flags;

    internal bool IsDbcs;

    internal int indents;

    internal int[] pObjectLoc;

    internal int TotalObjects;

    internal int MaxObjects;

    internal int[] pPageObj;

    internal int[] pPageContentObj;

    internal int TotalPages;

    internal int MaxPages;

    internal int StateCount;
}

  /// <summary>
  /// Bit values, so the two can be combined: 1 | 2 = 3 asks for both.
  /// </summary>
  public const int PFLAG_RETURN_MSG_ID = 1;
  public const int PFLAG_FIRST_MSG_ONLY = 2;
  /// <summary>
  /// Permission bits meant to be ORed: PERM_MOD alone sets two bits (40 = 8 + 32), and PERM_PRINT |
  /// PERM_COPY = 20.
  /// </summary>
  public const int PERM_PRINT = 4;
  public const int PERM_MOD = 40;
  public const int PERM_COPY = 16;
  public const int PERM_PRINT_HI_RES = 2048;
  public const int PDC_FILE = 1;
  public const int PDC_BUF = 2;
  /// <summary>
  /// Paragraph flags from CENTER to HTML_TEMP_PARA are distinct powers of two, so CENTER | BULLET =
  /// 9 and each one is tested with a mask.
  /// </summary>
  public const int CENTER = 1;
  public const int RIGHT_JUSTIFY = 2;
  public const int DOUBLE_SPACE = 4;
  public const int BULLET = 8;
  public const int PARA_BOX_TOP = 16;
  public const int PARA_BOX_BOT = 32;
  public const int PARA_BOX_LEFT = 64;
  public const int PARA_BOX_RIGHT = 128;
  public const int PARA_BOX_DOUBLE = 256;
  public const int PARA_BOX_THICK = 512;
  /// <summary>
  /// 1008 is the OR of the six PARA_BOX values from 16 to 512, so (flags &amp; PARA_BOX_ATTRIB) !=
  /// 0 detects any of them; PARA_BOX_BETWEEN (65536) is not part of this mask.
  /// </summary>
  public const int PARA_BOX_ATTRIB = 1008;
  public const int LEFT = 1024;
  public const int JUSTIFY = 2048;
  public const int PAGE_HDR = 4096;
  public const int PAGE_FTR = 8192;
  /// <summary>
  /// 12288 = 4096 | 8192, so a test against PAGE_HDR_FTR is true for either a header or a footer.
  /// </summary>
  public const int PAGE_HDR_FTR = 12288;
  public const int PARA_KEEP = 16384;
  public const int PARA_KEEP_NEXT = 32768;
  public const int PARA_BOX_BETWEEN = 65536;
  public const int AUTO_SPACE_BEFORE = 131072;
  public const int AUTO_SPACE_AFTER = 262144;
  public const int HTML_TEMP_PARA = 524288;
  /// <summary>
  /// These are plain values, not bits: compare them with ==, and FLOW_DEF is 0.
  /// </summary>
  public const int FLOW_DEF = 0;
  public const int FLOW_LTR = 1;
  public const int FLOW_RTL = 2;
  /// <summary>
  /// Consecutive codes from 0 to 9, one for each kind of metafile object.
  /// </summary>
  public const int EmfObjectTypeInvalid = 0;
  public const int EmfObjectTypeBrush = 1;
  public const int EmfObjectTypePen = 2;
  public const int EmfObjectTypePath = 3;
  public const int EmfObjectTypeRegion = 4;
  public const int EmfObjectTypeImage = 5;
  public const int EmfObjectTypeFont = 6;
  public const int EmfObjectTypeStringFormat = 7;
  public const int EmfObjectTypeImageAttributes = 8;
  public const int EmfObjectTypeCustomLineCap = 9;
  public const int META_WMF = 1;
  public const int META_WMF_PLACEABLE = 2;
  public const int META_EMF = 3;
  public const int META_EMF_PLUS_ONLY = 4;
  public const int META_EMF_PLUS_DUAL = 5;
  /// <summary>
  /// Message codes 0 to 32 are consecutive and RMSG_TEMP is 48; all of them are below 200, so each
  /// is a valid index into MsgString.
  /// </summary>
  public const int RMSG_NO_ERROR = 0;
  public const int RMSG_BAD_BMP_FILE = 1;
  public const int RMSG_CREATE_NEW_FILE = 2;
  public const int RMSG_ERR_DIB_CREATE = 3;
  public const int RMSG_ERR_FILE_LENGTH = 4;
  public const int RMSG_ERR_FILE_OPEN = 5;
  public const int RMSG_ERR_FILE_READ = 6;
  public const int RMSG_ERR_FILE_SEEK = 7;
  public const int RMSG_ERR_FILE_WRITE = 8;
  public const int RMSG_ERR_FONT_CREATE = 9;
  public const int RMSG_ERR_FONT_SELECT = 10;
  public const int RMSG_ERR_INIT_BMP = 11;
  public const int RMSG_ERR_MEM_LOCK = 12;
  public const int RMSG_ERR_META_ACCESS = 13;
  public const int RMSG_ERR_META_BAD_FILE = 14;
  public const int RMSG_ERR_META_COPY = 15;
  public const int RMSG_ERR_META_CREATE = 16;
  public const int RMSG_ERR_META_READ = 17;
  public const int RMSG_ERR_META_RECREATE = 18;
  public const int RMSG_ERR_PICT_FILE_FMT = 19;
  public const int RMSG_ERR_PICT_FILE_OPEN = 20;
  public const int RMSG_ERR_PICT_FILE_READ = 21;
  public const int RMSG_LINE_TOO_LONG = 22;
  public const int RMSG_OUT_OF_MEM = 23;
  public const int RMSG_READ_ABORTED = 24;
  public const int RMSG_REPLACE_STRING = 25;
  public const int RMSG_SAVE_INCOMPL = 26;
  public const int RMSG_UNEXPECTED_EOF = 27;
  public const int RMSG_ERR_FILE_ACCESS = 28;
  public const int RMSG_ERR_ENH_META_HDR = 29;
  public const int RMSG_GET_ENH_META = 30;
  public const int RMSG_ENH_META_REC = 31;
  public const int RMSG_EXPIRED = 32;
  public const int RMSG_TEMP = 48;
  public const int PDFFIELD_SIGNATURE = 1;
  public const int PDFFIELD_TEXT = 2;
  internal PdfDocument Engine;
  internal ConverterBase Ops;
  internal PdfWriter2 Objects;
  internal CMisc misc;
  internal Deflater Deflate;
  internal Encryptor Encryption;
  /// <summary>
  /// The four static fields are shared by all PdfContext instances, so a message code recorded
  /// through one context can be seen through any other.
  /// </summary>
  internal static int PdcInitFlags;
  internal static string[] MsgString;
  internal static int PdcLastMsg;
  internal static string PdcLastDebugMsg;

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal PdfContext()
  {
  }

  /// <summary>
  /// Takes Objects from the document's pdo field; the other instance fields keep their default
  /// values.
  /// </summary>
  [MethodImpl(MethodImplOptions.NoInlining)]
  internal PdfContext(PdfDocument Pdn)
  {
    this.Objects = Pdn.pdo;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool SetRef()
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int PointsToScrX(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int ScrToPointsX(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int PointsToScrY(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int ScrToPointsY(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int TwipsToScrX(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int ScrToTwipsX(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int TwipsToScrY(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int ScrToTwipsY(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int EmuToTwips(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int TwipsToEmu(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float TwipsToInches(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float InchesToTwips(double x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float TwipsToCm(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int CmToTwips(double x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float PointsToInches(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int InchesToPoints(float x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float TwipsToPoints(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int PointsToTwips(float x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float MmToInches(int x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float InchesToMm(float x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float CmToInches(float x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal float InchesToCm(float x)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static int ResetUintFlag(ref int flags, int flag)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static int ResetLongFlag(ref int flags, int flag)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static int ResetFlag(int flags, int flag)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ushort MakeWord(byte x, byte y)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool IsLcChar(char x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(int x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(int x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(uint x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(uint x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(bool x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(bool x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(string x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(string x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Graphics x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Graphics x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Bitmap x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Bitmap x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Pen x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Pen x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Brush x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Brush x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Cursor x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Cursor x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Control x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Control x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Region x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Region x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(Font x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(Font x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(InputLanguage x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(InputLanguage x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(char[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(char[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(byte[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(byte[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(int[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(int[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(ushort[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(ushort[] x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool True(IntPtr x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool False(IntPtr x)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int MulDiv(int x, int y, int z)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int RoundInt(int val, int step)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool FindChar(char[] InStr, char chr)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal bool SwapInts(ref int pVal1, ref int pVal2)
  {
    return true;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ConverterBase.RECT ToRect(Rectangle rect)
  {
    return default;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal Rectangle FromRect(ConverterBase.RECT OurRect)
  {
    return default;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal Rectangle ToRectangle(ConverterBase.RECT OurRect)
  {
    return default;
  }

  /// <summary>
  /// The last two arguments are edges, not a size: a 100-by-50 box at (10,20) is passed as right
  /// 110 and bottom 70. The out parameter requires all four assignments.
  /// </summary>
  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void SetRect(out ConverterBase.RECT OurRect, int x, int y, int right, int bottom)
  {
    OurRect.left = x;
    OurRect.top = y;
    OurRect.right = right;
    OurRect.bottom = bottom;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int lstrlen(char[] str)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void lstrcpy(char[] str1, char[] str2)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void lstrcat(char[] str1, char[] str2)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal string ToStr(int val)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal string ToHex2(int val)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMove(int[] src, int[] dest, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMove(char[] src, char[] dest, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMove(char[] src, int SrcIdx, char[] dest, int DestIdx, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMove(ushort[] src, int SrcIdx, ushort[] dest, int DestIdx, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMoveOl(char[] ele, int SrcIdx, int DestIdx, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMoveOl(ushort[] ele, int SrcIdx, int DestIdx, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMoveOl(char[] src, int SrcIdx, char[] dest, int DestIdx, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMoveOl(ushort[] src, int SrcIdx, ushort[] dest, int DestIdx, int count)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void FarMemSet(ushort[] obj, ushort val, int start, int len)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal byte[] ReAlloc(byte[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal byte[] ReAlloc(byte[] OldObj, uint count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ushort[] ReAlloc(ushort[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal int[] ReAlloc(int[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal char[] ReAlloc(char[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsPdfPict[] ReAlloc(ClsPdfPict[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsMcid[] ReAlloc(ClsMcid[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsPdfElem[] ReAlloc(ClsPdfElem[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsPdfFont[] ReAlloc(ClsPdfFont[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsFontFile[] ReAlloc(ClsFontFile[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ClsEmbedFile[] ReAlloc(ClsEmbedFile[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ConverterBase.LOGFONT[] ReAlloc(ConverterBase.LOGFONT[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrPdfBkm[] ReAlloc(StrPdfBkm[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrPdfRadio[] ReAlloc(StrPdfRadio[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrPdfHlink[] ReAlloc(StrPdfHlink[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrPdfField[] ReAlloc(StrPdfField[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal StrHandleTable[] ReAlloc(StrHandleTable[] OldObj, int count)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ushort[] CopyArray(ushort[] ar, int idx)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal ushort[] CopyArray(ushort[] ar, int idx, int len)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal char[] CopyArray(char[] ar, int idx)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal char[] CopyArray(char[] ar, int idx, int len)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void CopyArray(char[] src, char[] dest, int DestIdx, int len)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void CopyArray(byte[] src, int SrcIdx, byte[] dest, int DestIdx, int len)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal char[] AppendArray(char[] src, int idx, int len, char[] dest)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static uint MakeUint(byte[] data, ref int off)
  {
    return 0u;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static ushort MakeUshort(byte[] data, ref int off)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static byte MakeByte(byte[] data, ref int off)
  {
    return 0;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static string MakeString(byte[] data, ref int off, int size)
  {
    return null;
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static void SaveUint(uint val, byte[] data, ref int off)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static void SaveUshort(ushort val, byte[] data, ref int off)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal static void SaveString(string str, byte[] data, ref int off, int size)
  {
  }

  [MethodImpl(MethodImplOptions.NoInlining)]
  internal void TraceStack()
  {
  }

  /// <summary>
  /// Runs once before PdfContext is first used and creates MsgString with 200 entries, all null
  /// until filled, so indices 0 to 199 are valid.
  /// </summary>
  static PdfContext()
  {
    PdfContext.MsgString = new string[200];
  }
}
}
