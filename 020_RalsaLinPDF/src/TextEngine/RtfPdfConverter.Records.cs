/*
 * Declares the record types the converter keeps while reading RTF and writing output. Two
 * byte-packed structs follow the field order and widths of the ZIP local file header and data
 * descriptor. Value-type structs hold font, paragraph, cell, shape and picture state, and
 * reference-type classes hold the output buffers. Sequentially laid out records each open with a
 * fixed-length sign array. State nests by value: StrRtfGroup embeds StrXmlShape, which embeds
 * StrRtfPict, so copying a group copies their scalars while every array, Image and handle inside
 * stays shared with the copy.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using RalsaLin.PDF.TextEngine;

namespace RalsaLin.PDF.TextEngine
{
	public partial class RtfPdfConverter
	{
		internal partial class RtfDocument
		{
		}

		/// <summary>
		/// Pack = 1 keeps the marshaled layout free of padding. sign takes 4 bytes and the five
		/// UInt16 fields 10 more, so crc starts at offset 14 and ExtraLen ends at byte 30, the size
		/// of a ZIP local file header. With default packing crc would move to offset 16 and the
		/// record would grow to 32 bytes.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Unicode)]
		internal struct StrZip
		{
			/// <summary>
			/// Declared as int, so its four bytes marshal in machine byte order; on little-endian
			/// hardware this matches the little-endian order ZIP uses.
			/// </summary>
			internal int sign;
			internal UInt16 version;
			internal UInt16 flags;
			internal UInt16 method;
			/// <summary>
			/// time and date are the packed 16-bit MS-DOS values the ZIP header stores.
			/// </summary>
			internal UInt16 time;
			internal UInt16 date;
			internal UInt32 crc;
			/// <summary>
			/// CmpSize and UncmpSize are signed 32-bit, so any size of 2^31 bytes or more reads
			/// back as a negative number.
			/// </summary>
			internal int CmpSize;
			internal int UncmpSize;
			/// <summary>
			/// FileNameLen and ExtraLen count the bytes of name and extra field that follow the 30
			/// fixed bytes; that data is not part of this struct.
			/// </summary>
			internal UInt16 FileNameLen;
			internal UInt16 ExtraLen;

			internal static bool Read(FileStream iStream, byte[] InBuf, ref int InBufIdx, int InBufLen, out StrZip zip)
			{
				zip = new StrZip();
				return (true);
			}

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		/// <summary>
		/// Four 4-byte fields give a 16-byte record with crc at offset 4. None of them needs
		/// padding, so Pack = 1 changes nothing here.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Unicode)]
		internal struct StrZipDataDescriptor
		{
			internal int sign;
			internal UInt32 crc;
			internal int CmpSize;
			internal int UncmpSize;

			internal static bool Read(FileStream iStream, byte[] InBuf, ref int InBufIdx, int InBufLen, out StrZipDataDescriptor zip)
			{
				zip = new StrZipDataDescriptor();
				return (true);
			}

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		/// <summary>
		/// A value type: an entry read from a font array is a copy, so a change must be stored back
		/// by index to reach the table.
		/// </summary>
		internal struct StrRtfFont
		{
			/// <summary>
			/// False in a default entry, since new arrays of this struct start zeroed.
			/// </summary>
			internal bool InUse;
			internal int FontId;
			internal int CharSet;
			internal string family;
			internal string name;
			internal string name2;
		}

		/// <summary>
		/// A value type that embeds StrRtfPict. Copying a shape copies its coordinates and the
		/// picture's sizes, but the picture's data array and Image stay shared.
		/// </summary>
		internal struct StrXmlShape
		{
			internal int x, y;
			internal int width, height;
			internal int DistFromTextLeft, DistFromTextRight;
			internal int BorderMargin;
			internal int FirstLine;
			internal int LastLine;
			internal Boolean IsInline;
			internal Boolean SimplePos;

			internal int ZOrder;
			internal int ShapeType;
			internal int OrigShapeType;
			internal int WrapSide;
			internal int flags;
			internal int flags2;
			internal int LineWdth;
			internal Color LineColor;
			internal Color BackColor;
			internal int FillPattern;
			internal int canvas;
			internal int count;
			internal string ShapeId;
			/// <summary>
			/// Embedded by value, not referenced, so each shape carries its own picture fields.
			/// </summary>
			internal StrRtfPict pic;
			internal int parent;
			internal int GroupParent;
			internal int BeginTotalParaFrames;
			internal int CordX, CordY;
			internal int CordWidth, CordHeight;
			internal int GroupLeft, GroupTop;
			internal int GroupWidth, GroupHeight;
			internal int TopGroup;
			internal int AdjVal1, AdjVal2;
			internal Boolean IsWatermark;
		}

		/// <summary>
		/// Passing or assigning this struct copies every scalar field, including embedded structs
		/// such as XmlShape and sect. The arrays (font, color, RtfSID, the border arrays,
		/// DpGroupX/Y, GridColWidth) are copied as references. A saved copy restored later
		/// therefore brings back the scalars, but not the contents of those arrays.
		/// </summary>
		internal struct StrRtfGroup
		{
			internal RtfDocument rtf;
			/// <summary>
			/// font pairs with MaxRtfFonts, color with TotalRtfColors and RtfSID with MaxRtfSID;
			/// the type does not tie these counts to the array lengths.
			/// </summary>
			internal StrRtfFont[] font;
			internal int MaxRtfFonts;
			internal StrRtfColor[] color;
			internal int TotalRtfColors;
			internal int[] RtfSID;
			internal int MaxRtfSID;
			internal int RtfGroup;
			internal int FieldGroup;
			internal int DefFont;
			internal string FontFamily;
			internal string TypeFace;
			internal int CharSet;
			internal string FontFamilyDB;
			internal string TypeFaceDB;
			internal int CharSetDB;
			internal string FontFamilyHi;
			internal string TypeFaceHi;
			internal int CharSetHi;
			internal bool rtlch;
			internal int CharFlow;
			internal bool SaRun;
			internal int PrevCharSet;
			internal int PointSize2;
			internal Color TextColor;
			internal Color TextBkColor;
			internal Color UlineColor;
			internal Color HilightColor;
			internal int style;
			internal int StyleOff;
			internal int LtrchStyle;
			internal int LtrchStyleOff;
			internal int LtrchStyleMask;
			internal int CharStyId;
			internal int FieldId;
			internal int PictId;
			internal int IncludePictId;
			internal int AuxId;
			internal int CharId;
			internal int CharType;
			internal int expand;
			internal int CharScaleX;
			internal int lang;
			internal int offset;
			internal bool caps;
			internal int CharBorderWidth;
			internal string EndnoteMarker;
			internal int StyleMask;
			internal int CharMask;
			internal bool UseAsianTextFont;

			internal int LeftIndent;
			internal int RightIndent;
			internal int LeftIndentFlow;
			internal int RightIndentFlow;
			internal int FirstIndent;
			internal int LeftIndentNoList;
			internal int FirstIndentNoList;
			internal int flags;
			internal int pflags; // paragraph flags, not reset at section start
			internal StrTab tab;
			internal StrBlt blt;
			internal int ParShading;
			internal int SpaceBefore, SpaceAfter, SpaceBetween;
			internal int OutlineLevel;
			internal int LineSpacing;
			internal int ParaStyId;
			internal Color ParaBkColor;
			internal Color ParaBorderColor;
			internal int flow;
			internal int CellFlags;
			internal int NextStyId;
			internal int ParaAuxId;
			internal int ParaGroup;
			internal int TextVAlign;
			internal Boolean InTable;

			internal int RowBand;
			internal int BorderType; // TableStyle: 2=OddCol, 3=EvenCol, 4=FirstCol, 5=LastCol, 6=OddRow, 7=EvenRow, 
									 // 8=FirstRowEven, 9=FirstRowOdd, 10=LastRowEven, 11=LastRowOdd, 12=TopLeft
									 // 13=TopRight, 14=BotLeft, 15=BotRight, 16=NoCellSpacing, 1000=None
			internal int[] BorderWidth;
			/// <summary>
			/// BorderWidth, BorderSpace and BorderColor are separate arrays with no length fixed
			/// here; in a default group all three are null.
			/// </summary>
			internal int[] BorderSpace;
			internal Color[] BorderColor;
			internal int BorderMargin;
			internal int CellShading;
			internal int CellMargin;
			internal int CellColSpan;
			internal Color CellPatFC;
			internal Color CellPatBC;
			internal int clwWidth;
			internal int clftsWidth;
			internal int ClLeftPad;
			internal int ClRightPad;
			internal int ClTopPad;
			internal int ClBotPad;
			internal int ClPadFlags;

			internal int CellBorderType;
			internal int TblInd;
			internal int TblIndType;
			internal int RowSpaceBefType;
			internal int RowSpaceBef;
			internal StrRtfParaFrameInfo ParaFrameInfo;
			internal int FrmFlags;
			internal int FrmFlags2;
			internal int TextBoxMargin;
			internal int TextBoxTopMarg;
			internal int TextBoxBotMarg;
			internal int ParaFID;
			internal int TextAngle;
			internal int gflags;
			internal int gflags2;
			internal string ControlWord;			// control word buffer
			internal bool IgnoreText;
			internal int ControlCount;
			internal StrSect sect;

			internal int AnimLoops;
			internal int AnimDelay;
			internal int LinkPictWidth;			// full picture width (needed when rtf contains cropped pictures)
			internal int LinkPictHeight;			// full picture height

			internal StrShape shape;
			internal StrShpGrp ShpGrp;
			internal int level;
			internal int RtfLs;
			internal int ListLvl;
			internal int CharBkPat;
			internal Color CharPatFC;
			internal Color CharPatBC;
			internal int IgnoreCount;
			internal int UcIgnoreCount;
			internal int HPageGroup;
			internal int FieldLevel;
			internal int FieldInstLevel;

			internal int DpGroupCount;
			/// <summary>
			/// DpGroupX and DpGroupY are parallel arrays counted by DpGroupCount.
			/// </summary>
			internal int[] DpGroupX;
			internal int[] DpGroupY;

			internal int InsRev;
			internal ClsDateTime InsTime;
			internal int DelRev;
			internal ClsDateTime DelTime;
			internal int FmtRev;
			internal ClsDateTime FmtTime;
			internal int FmtOrigFont;
			internal Boolean revised, deleted, FontChanged, ParaChanged;
			internal int ParaFmtRev;
			internal ClsDateTime ParaFmtTime;
			internal int FmtOrigPara;
			internal int ShapeId;
			internal int ExpId;
			internal int XmgFlags;
			internal int XmgFlags2;
			internal int XmgFlags3;
			internal string FontFamilyCs;
			internal string TypeFaceCs;
			internal int CharSetCs;
			internal int ParaFontId;
			internal int PrevParaFontId;
			internal int ParaMask;
			internal StrXmlShape XmlShape;
			internal int ShapeGroup;
			internal int TblGroup;
			internal int RowId;
			internal int PrevRow;
			internal StrTableRow table, row;
			internal int CellId;
			internal int PrevCell;
			internal int PrevCellX;
			/// <summary>
			/// GridColWidth goes with TotalGridColWidth, MaxGridColWidth and CurGridCol; as with
			/// the other arrays, copies of the group share it.
			/// </summary>
			internal int[] GridColWidth;
			internal int TotalGridColWidth;
			internal int MaxGridColWidth;
			internal int CurGridCol;
			internal int CellLevel;
			internal int ParentCell;
			internal int RowSpan, ColSpan;
			internal int CellMask;
			internal int RowMask;
			internal int CellBorder;
			internal int CurTblStyle;
			internal int NoteTextStyle;
			internal string NoteId;
			internal bool InFNoteId;
			internal int SaveCellId, SaveRowId, SaveLastCellX;
			internal int SaveTblLevel;
			internal bool SaveInTable;

			internal string pSdtText;
			internal int SdtTextLen;
			internal int SdtLevel;
			internal int SdtFontId;
			internal int RowGroup;
			internal int ShpgrpId;
		}

		/// <summary>
		/// image is a System.Drawing.Image, which is IDisposable. Every copy of this struct refers
		/// to the same Image object, so disposing it through one copy leaves the others holding a
		/// disposed image.
		/// </summary>
		internal struct StrRtfPict
		{
			internal int type;
			internal int MetaType;
			internal Guid ImageType;
			/// <summary>
			/// DataSize is stored apart from data.Length, so the two can differ.
			/// </summary>
			internal byte[] data;
			internal int DataSize;
			internal Image image;
			internal int OrigHeight;
			internal int OrigWidth;
			internal int height;
			internal int width;
			internal int CropLeft;
			internal int CropRight;
			internal int CropTop, CropBot;
			internal int ScaleX;
			internal int ScaleY;
			internal int PictType;
			internal int align;
			internal int PictId;
			internal int BitsPerPixel;
			internal int planes;
			internal int WidthBytes;
			internal int FormId;
			internal ClsForm form;
			/// <summary>
			/// hMeta and pMem are raw native values; copying the struct copies only the number, and
			/// the struct itself releases nothing.
			/// </summary>
			internal IntPtr hMeta;
			internal bool IsHRule;
			internal IntPtr pMem;
		}

		/// <summary>
		/// A class, unlike the structs above: an entry fetched from ClsRtfOut.XmlBuf is the same
		/// object as the one in the array, so changes to it need no write-back.
		/// </summary>
		internal class XmlBuffer
		{
			internal bool IsOpen;
			internal int type;
			/// <summary>
			/// buf is tracked by BufLen and BufIndex, and pComp by CompBufLen.
			/// </summary>
			internal byte[] buf;
			internal int BufLen;
			internal int BufIndex;
			internal byte[] pComp;
			internal int CompBufLen;
			internal bool HiComp;
			internal bool compress;
			internal string name;
			/// <summary>
			/// Typed UInt32 like StrZip.crc, so a value moves between them without a cast.
			/// </summary>
			internal UInt32 crc;
			internal int OffsetLocalHdr;
			internal int RelBuf;
			internal bool WatermarkWritten;
		}

		/// <summary>
		/// Holds a text writer (oFile) and a binary writer (bFile), with char buffers (buf, text)
		/// beside byte buffers (ByteBuf, ByteText). The same BufLen/BufIndex and TextLen counters
		/// serve each char/byte pair.
		/// </summary>
		internal class ClsRtfOut
		{
			/// <summary>
			/// Sets nothing: every array and writer starts null, each count at 0 and each flag
			/// false, so arrays must be allocated before use.
			/// </summary>
			public ClsRtfOut()
			{
			}

			internal int output; // decides about real out or calculation of parastyles etc

			// ascii output data
			internal StreamWriter oFile;
			internal BinaryWriter bFile;
			internal char[] buf;
			internal byte[] ByteBuf;
			internal int BufLen;
			internal int BufIndex;

			internal char[] text;
			internal byte[] ByteText;
			internal int TextLen;
			internal bool SpacePending;
			internal bool WritingControl;

			// rtf output data
			internal StrRtfColor[] color;
			internal int TotalColors;
			internal int GroupLevel;
			/// <summary>
			/// group is paired with GroupLevel as its current depth.
			/// </summary>
			internal StrRtfOutGroup[] group;
			internal int flags;
			internal int sect;
			internal bool TblHilight;
			internal int[] XlateLs;
			internal bool FieldHasPara;
			internal bool ParaFmtOnParaEnd;
			internal int WatermarkWritten;

			internal int line;
			internal int DelRevCount;

			internal int PrevPfmt;
			internal int PrevCell;
			internal int PrevFID;
			internal int PrevProtExId;

			internal bool InXml;
			/// <summary>
			/// These counts and the named indices (DocumentIdx, ContentIdx and the rest) are plain
			/// ints into XmlBuf. All start at 0, so each points at the first slot until it is set.
			/// </summary>
			internal int TotalXmlBufs, MaxXmlBufs, CurXmlBuf;
			internal int DocumentIdx, ContentIdx, RelsIdx, FNoteIdx, ENoteIdx;
			internal int DrawObjectBeginLine;
			internal int TrackId;
			internal int FNoteId, ENoteId;
			internal int XmoFlags;
			internal string WatermarkMedia;
			internal int FieldId;
			internal string FieldCode;
			internal int FieldStatus;
			internal int HlinkId;
			internal bool HasComments;
			internal XmlBuffer[] XmlBuf;
			internal int ParaSmartTagDepth;
		}

		internal class ClsCharSetCache
		{
			internal string typeface;
			/// <summary>
			/// A byte, so the charset value is limited to 0 through 255.
			/// </summary>
			internal byte CharSet;
			internal bool exists;
		}

		internal class ClsExtFont
		{
			internal bool InUse;
			internal string typeface;
			internal int hFontRes;
			internal byte[] FontData;
			/// <summary>
			/// FontFamily is IDisposable; the class only holds the reference.
			/// </summary>
			internal FontFamily family;
		}

		/// <summary>
		/// No Pack is given, so default alignment applies. The 2-byte sign is followed by 2 padding
		/// bytes, then seven ints reach 32 bytes, fill 36, four more ints 52, and reserved gives 92
		/// bytes in all.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct StrPdfShape
		{
			/// <summary>
			/// Marshals as exactly 2 bytes stored inline, not as a pointer.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			internal byte[] sign;
			internal int ShapeType;
			internal int x;
			internal int y;
			internal int x2;
			internal int y2;
			internal int width;
			internal int height;
			/// <summary>
			/// A Boolean without MarshalAs marshals as a 4-byte Win32 BOOL, not 1 byte.
			/// </summary>
			internal Boolean fill;
			internal int alpha;
			internal int color;
			internal int PenWidth;
			internal int PenType;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
			internal byte[] reserved;

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		/// <summary>
		/// Same field list as StrPdfAlphaPict: 2-byte sign, 2 padding bytes and seven ints make a
		/// 32-byte record. The picture bytes are passed to ToByteArray separately, not held in the
		/// struct.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct StrPdfJpeg
		{
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			internal byte[] sign;
			internal int SrcWidth;
			internal int SrcHeight;
			internal int DestX;
			internal int DestY;
			internal int DestWidth;
			internal int DestHeight;
			internal int length;

			internal byte[] ToByteArray(byte[] PictData)
			{
				return null;
			}
		}

		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct StrPdfAlphaPict
		{
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			internal byte[] sign;
			internal int SrcWidth;
			internal int SrcHeight;
			internal int DestX;
			internal int DestY;
			internal int DestWidth;
			internal int DestHeight;
			internal int length;

			internal byte[] ToByteArray(byte[] PictData)
			{
				return null;
			}
		}

		/// <summary>
		/// Uses default alignment like the other PDF records: the 2-byte sign is padded to 4 before
		/// type.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct StrPdfElem
		{
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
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
			/// <summary>
			/// Takes 4 bytes when marshaled, as a Win32 BOOL.
			/// </summary>
			internal Boolean filled;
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
			/// With CharSet.Unicode this is 10 UTF-16 chars (20 bytes) inline. Marshaling keeps at
			/// most 9 characters plus a terminator, so a longer list text is cut short.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 10)]
			internal string ListText;
			internal int RowSpan, ColSpan;
			internal int FirstMcid, LastMcid;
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

			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 40)]
			internal byte[] reserved;

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		/// <summary>
		/// Marshaled size: sign plus padding 4, three ints 12, and name 100 chars × 2 bytes = 200,
		/// giving 216 bytes.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct PdfBookmarkRecord
		{
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			internal byte[] sign;
			internal int level;
			internal int page;
			internal int y;
			/// <summary>
			/// Holds at most 99 characters after marshaling; the 100th slot takes the terminator.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 100)]
			internal string name;

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct StrPdfHlink
		{
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			internal byte[] sign;
			internal int page;
			internal int x;
			internal int y;
			internal int width;
			internal int height;
			internal int type;
			internal int obj;
			/// <summary>
			/// 1001 UTF-16 chars occupy 2002 bytes inline and keep at most 1000 characters of the
			/// url, so this field dominates the record's size.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValTStr, SizeConst = 1001)]
			internal string url;

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		/// <summary>
		/// Marshals to 84 bytes: sign plus padding 4, two ints, a 4-byte BOOL, five ints, another
		/// BOOL, three ints and 32 reserved bytes.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal struct StrPdfFontId
		{
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
			internal byte[] sign;
			internal int FontId;
			internal int expand;
			internal Boolean IsXparent;
			internal int XparentColor;
			internal int BaseHeight;
			internal int ScaleX;
			internal int TwipsSize;
			internal int CellId;
			internal Boolean NonStruct;
			internal int BkColor;
			internal int YAdj;
			internal int artifact;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
			internal byte[] reserved;

			/// <summary>
			/// Chaining to this() gives every field its default value before the body runs, as a
			/// struct constructor must leave all fields assigned.
			/// </summary>
			internal StrPdfFontId(int CurFont, int CurExpand, Boolean CurIsXparent, int CurXParentColor, int CurBaseHeight, int CurScaleX) : this()
			{
			}

			internal byte[] ToByteArray()
			{
				return null;
			}
		}

		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		internal partial struct StrPdfPictAltText
		{
			/// <summary>
			/// Three bytes, unlike the 2-byte sign of the other records, so one padding byte puts
			/// len at offset 4 and the record marshals to 16 bytes.
			/// </summary>
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
			internal byte[] sign;
			internal int len;
			internal int charset;
			internal int CellId;

			internal byte[] ToByteArray(string AltText, int cs, int cl)
			{
				return null;
			}
		}
	}
}
