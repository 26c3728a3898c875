/*
 * Declares an internal converter class whose methods are named for writing document XML parts
 * (tables, runs, styles, notes, pictures, relationships and zip packaging). Each method returns a
 * fixed value of true, zero or null and sets any out parameter to zero or null. No method reads
 * its arguments or any field, so results never depend on input and the methods can be called in
 * any order. Two nested structs use one-byte packing, so their fields lie back to back as
 * fixed-size binary records.
 */
namespace RalsaLin.PDF.TextEngine {
using System.Runtime.InteropServices;
using System.Drawing;
using System.Security.Cryptography.X509Certificates;

	/// <summary>
	/// Inherits from ConverterBase, but none of the methods below touch inherited members. This
	/// class adds no fields, so an instance carries no per-conversion state of its own.
	/// </summary>
	internal class DocxXmlWriter : ConverterBase {

	/// <summary>
	/// Returns true for any range, even one whose end comes before its beginning or whose
	/// coordinates are negative, because no argument is checked.
	/// </summary>
	internal bool XmlWrite(RtfPdfConverter.ClsRtfOut rtf, int WriteBegRow, int WriteBegCol, int WriteEndRow, int WriteEndCol) {
		return true;
	}

	internal bool WriteXmlRange(RtfPdfConverter.ClsRtfOut rtf, int CurBuf, int BegLine, int BegCol, int EndLine, int EndCol, int ParaFID, int ParentCell) {
		return true;
	}

	/// <summary>
	/// Returns 0 for every line, cell and paragraph value. A caller that uses the result as an
	/// index or count always gets zero.
	/// </summary>
	internal int XmlTableBegins(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int ParentCell, int ParaFID) {
		return 0;
	}

	internal bool WriteXmlTable(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int EndLine, int ParentCell, int ParaFID) {
		return true;
	}

	/// <summary>
	/// The pColWidths array is neither read, written nor null-checked, so null is accepted and a
	/// passed array keeps its contents.
	/// </summary>
	internal bool SetXmlColSpan(int FirstRow, out int pColCount, int[] pColWidths, out int TblIndent) {
		// C# requires every out parameter to be assigned before the method returns, so both of
		// these assignments are needed for the method to compile.
		pColCount = 0;
		TblIndent = 0;
		return true;
	}

	internal int GetXmlLastGridCol(RtfPdfConverter.ClsRtfOut rtf, int row, int ColCount, int[] ColWidth, int TblIndent) {
		return 0;
	}

	/// <summary>
	/// Gives 0 for any row, including rows out of range, since row is not looked up.
	/// </summary>
	internal int GetXmlRowWidth(RtfPdfConverter.ClsRtfOut rtf, int row) {
		return 0;
	}

	internal bool WriteXmlRowProps(RtfPdfConverter.ClsRtfOut rtf, int row, int FirstRow, int TblWidth, int ColCount, int[] ColWidth, int TblIndent, bool TableProps, bool TableExProps, bool RowProps) {
		return true;
	}

	internal bool WriteXmlCellProps(RtfPdfConverter.ClsRtfOut rtf, int cl, int ColSpan) {
		return true;
	}

	internal int XmlParaBegins(RtfPdfConverter.ClsRtfOut rtf, int BegLine, out int ParaFont) {
		// Assigned only to meet the out-parameter rule. Callers always receive font 0 together
		// with a return value of 0.
		ParaFont = 0;
		return 0;
	}

	internal bool WriteXmlPara(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int EndLine, int ParaFont) {
		return true;
	}

	internal int WriteXmlRuns(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int BegCol, int EndLine, int EndCol) {
		return 0;
	}

	internal bool WriteXmlOneRun(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int BegCol, int EndLine, int EndCol, int RunFont, int StyleMask) {
		return true;
	}

	internal bool WriteXmlCommentRef(RtfPdfConverter.ClsRtfOut rtf, bool begin) {
		return true;
	}

	internal bool WriteXmlCommentData(RtfPdfConverter.ClsRtfOut rtf, int ParentBuf) {
		return true;
	}

	internal bool WriteXmlBkmTag(RtfPdfConverter.ClsRtfOut rtf, int CurTag) {
		return true;
	}

	internal bool WriteXmlField(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int BegCol, int RunFont) {
		return true;
	}

	internal bool BeginXmlField(RtfPdfConverter.ClsRtfOut rtf, int RunFont) {
		return true;
	}

	/// <summary>
	/// Returns null rather than str, even when SkipWord is absent from it. Calling a member on the
	/// result would throw a NullReferenceException, while string concatenation would treat it as
	/// empty.
	/// </summary>
	internal string OmitXmlText(RtfPdfConverter.ClsRtfOut rtf, string str, string SkipWord) {
		return null;
	}

	internal bool CheckXmlFieldEnd(RtfPdfConverter.ClsRtfOut rtf, int line, int col) {
		return true;
	}

	internal bool WriteXmlFieldName(RtfPdfConverter.ClsRtfOut rtf, int RunFont) {
		return true;
	}

	internal bool OpenXmlRunBlock(RtfPdfConverter.ClsRtfOut rtf, int RunFont) {
		return true;
	}

	internal bool CloseXmlRunBlock(RtfPdfConverter.ClsRtfOut rtf, int RunFont) {
		return true;
	}

	internal bool OpenXmlParaBlock(RtfPdfConverter.ClsRtfOut rtf, int ParaId) {
		return true;
	}

	internal bool CloseXmlParaBlock(RtfPdfConverter.ClsRtfOut rtf, int ParaId) {
		return true;
	}

	internal bool OpenXmlTextBlock(RtfPdfConverter.ClsRtfOut rtf, bool close) {
		return true;
	}

	internal bool CloseXmlTextBlock(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool WriteXmlPrevDrawObjects(RtfPdfConverter.ClsRtfOut rtf, int ParaBegLine) {
		return true;
	}

	internal int WriteXmlShape(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int ParaFID) {
		return 0;
	}

	internal string GetXmlShapeStyle(RtfPdfConverter.ClsRtfOut rtf, int ParaFID) {
		return null;
	}

	internal bool WriteXmlSpecChar(RtfPdfConverter.ClsRtfOut rtf, char chr, int font, int line) {
		return true;
	}

	internal bool WriteXmlObject(RtfPdfConverter.ClsRtfOut rtf, int pict) {
		return true;
	}

	internal bool ShortWriteXmlPict(RtfPdfConverter.ClsRtfOut rtf, int pict) {
		return true;
	}

	internal bool WriteXmlOleObject(RtfPdfConverter.ClsRtfOut rtf, int pict) {
		return true;
	}

	internal bool WriteXmlPict(RtfPdfConverter.ClsRtfOut rtf, int pict) {
		return true;
	}

	internal bool WriteXmlFramePict(RtfPdfConverter.ClsRtfOut rtf, int pict) {
		return true;
	}

	internal bool WriteXmlPictData(RtfPdfConverter.ClsRtfOut rtf, int pict, out string RelId) {
		// The caller gets true alongside a null RelId. Code that treats true as "RelId is usable"
		// would pass null onward.
		RelId = null;
		return true;
	}

	internal bool WriteXmlPictLink(RtfPdfConverter.ClsRtfOut rtf, int pict, out string RelId) {
		RelId = null;
		return true;
	}

	internal bool WriteXmlOleData(RtfPdfConverter.ClsRtfOut rtf, int obj, string RelId) {
		return true;
	}

	internal bool WriteXmlOleLink(RtfPdfConverter.ClsRtfOut rtf, int obj, string RelId) {
		return true;
	}

	internal bool WriteXmlWatermark(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool WriteXmlHdrFtr(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int EndLine) {
		return true;
	}

	internal int InitXmlNote(RtfPdfConverter.ClsRtfOut rtf, bool footnote) {
		return 0;
	}

	internal bool WriteXmlNote(RtfPdfConverter.ClsRtfOut rtf, int BegLine, int BegCol, out int pFNoteId, out int pENoteId) {
		// Both note ids come back as 0 whether or not a footnote or endnote exists at BegLine and
		// BegCol.
		pFNoteId = 0;
		pENoteId = 0;
		return true;
	}

	internal bool CopyXmlNoteText(RtfPdfConverter.ClsRtfOut rtf, int line, int StartCol, int EndCol) {
		return true;
	}

	internal int InitXmlMainDoc(RtfPdfConverter.ClsRtfOut rtf) {
		return 0;
	}

	internal int NewXmlRelBuf(RtfPdfConverter.ClsRtfOut rtf, string RelFileName) {
		return 0;
	}

	internal bool WriteXmlStylesheet(RtfPdfConverter.ClsRtfOut rtf, int ParentBuf) {
		return true;
	}

	internal bool WriteXmlStyleParaProps(RtfPdfConverter.ClsRtfOut rtf, int sty) {
		return true;
	}

	internal bool WriteXmlParaProps(RtfPdfConverter.ClsRtfOut rtf, int ParaId, RtfPdfConverter.StrPfmt para, uint mask, bool TrackChangePara, bool WriteDefault, int ParaFID, int ParaFont, int EndLine, int sect) {
		return true;
	}

	internal bool FlattenXmlOneStyle(RtfPdfConverter.ClsRtfOut rtf, ref RtfPdfConverter.StrStyleId sty, int ParaStyId, int CharStyId) {
		return true;
	}

	internal bool ApplyXmlStyles(RtfPdfConverter.ClsRtfOut rtf, ref RtfPdfConverter.StrStyleId sty, int StyId) {
		return true;
	}

	internal bool WriteXmlSectProps(RtfPdfConverter.ClsRtfOut rtf, int sect) {
		return true;
	}

	internal bool WriteXmlSectBorder(RtfPdfConverter.ClsRtfOut rtf, string tag, int sect, int idx) {
		return true;
	}

	internal bool WriteXmlHdrFtrRef(RtfPdfConverter.ClsRtfOut rtf, string type, string prefix, int sect, string suffix) {
		return true;
	}

	internal bool WriteXmlStyleRunProps(RtfPdfConverter.ClsRtfOut rtf, int sty) {
		return true;
	}

	internal bool SkipXmlRunProps(RtfPdfConverter.ClsRtfOut rtf, int FontId) {
		return true;
	}

	internal bool WriteXmlRunProps(RtfPdfConverter.ClsRtfOut rtf, int FontId, RtfPdfConverter.StrFont font, int mask, int StyleMask, bool TrackChangeFont) {
		return true;
	}

	internal bool WriteXmlRunProps2(RtfPdfConverter.ClsRtfOut rtf, int FontId, RtfPdfConverter.StrFont font, int mask, int StyleMask, bool TrackChangeFont, bool IsListFont) {
		return true;
	}

	internal bool WriteXmlFontStyles(RtfPdfConverter.ClsRtfOut rtf, RtfPdfConverter.StrFont font, int StyleMask) {
		return true;
	}

	internal bool WriteXmlOldTrackFmt(RtfPdfConverter.ClsRtfOut rtf, int FontId) {
		return true;
	}

	internal bool WriteXmlTypeFace(RtfPdfConverter.ClsRtfOut rtf, string typeface) {
		return true;
	}

	internal bool InitXmlContentTypes(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool AddContentType(RtfPdfConverter.ClsRtfOut rtf, string PartName, string ContentType) {
		return true;
	}

	internal bool WriteXmlTopRels(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool AddRelationship(RtfPdfConverter.ClsRtfOut rtf, string RelId, string RelType, string RelTarget) {
		return true;
	}

	internal bool AddRelationship(RtfPdfConverter.ClsRtfOut rtf, string RelId, string RelType, string RelTarget, string TargetMode) {
		return true;
	}

	internal bool WriteXmlSettings(RtfPdfConverter.ClsRtfOut rtf, int ParentBuf) {
		return true;
	}

	internal bool WriteXmlWebSettings(RtfPdfConverter.ClsRtfOut rtf, int ParentBuf) {
		return true;
	}

	internal bool WriteXmlNumbering(RtfPdfConverter.ClsRtfOut rtf, int ParentBuf) {
		return true;
	}

	internal bool WriteXmlListLevelProps(RtfPdfConverter.ClsRtfOut rtf, int level, ref RtfPdfConverter.StrListLevel pLevel) {
		return true;
	}

	/// <summary>
	/// Returns null for any input array, including null or empty.
	/// </summary>
	internal string XlateXmlListText(RtfPdfConverter.ClsRtfOut rtf, char[] cListText) {
		return null;
	}

	internal string XlateXmlNumType(RtfPdfConverter.ClsRtfOut rtf, int NumType) {
		return null;
	}

	internal bool WriteXmlFontTable(RtfPdfConverter.ClsRtfOut rtf, int ParentBuf) {
		return true;
	}

	internal bool WriteXmlAppProps(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool WriteXmlCoreProps(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool WriteXmlTag(RtfPdfConverter.ClsRtfOut rtf, string TagName, bool EndTag) {
		return true;
	}

	internal bool OpenXmlBlock(RtfPdfConverter.ClsRtfOut rtf, string TagName, bool EndTag) {
		return true;
	}

	internal bool CloseXmlBlock(RtfPdfConverter.ClsRtfOut rtf, string TagName) {
		return true;
	}

	internal bool WriteXmlTagInt(RtfPdfConverter.ClsRtfOut rtf, string TagName, string AttribName, int val, bool EndTag) {
		return true;
	}

	internal bool WriteXmlTagBool(RtfPdfConverter.ClsRtfOut rtf, string TagName, string AttribName, bool val, bool EndTag) {
		return true;
	}

	internal bool WriteXmlTagStr(RtfPdfConverter.ClsRtfOut rtf, string TagName, string AttribName, string val, bool EndTag) {
		return true;
	}

	/// <summary>
	/// Does not echo its input: a string such as "a&amp;b" yields null.
	/// </summary>
	internal string XlateXmlString(RtfPdfConverter.ClsRtfOut rtf, string str) {
		return null;
	}

	/// <summary>
	/// Neither color nor AutoColor affects the result, so equal and different colors both give
	/// null.
	/// </summary>
	internal string GetXmlHexColorStr(RtfPdfConverter.ClsRtfOut rtf, Color color, Color AutoColor) {
		return null;
	}

	internal string GetXmlHilightColorStr(RtfPdfConverter.ClsRtfOut rtf, Color color) {
		return null;
	}

	/// <summary>
	/// Returns null for every twip value; for example, 240 gives null, not a decimal string.
	/// </summary>
	private string TwipsToPointsDec(int val) {
		return null;
	}

	internal string MakeXmlStyleId(RtfPdfConverter.ClsRtfOut rtf, int sty) {
		return null;
	}

	internal string MakeXmlStyleId2(RtfPdfConverter.ClsRtfOut rtf, string name) {
		return null;
	}

	internal string MakeXmlStyleName(RtfPdfConverter.ClsRtfOut rtf, int sty) {
		return null;
	}

	/// <summary>
	/// Reports true without producing any archive bytes, since it neither reads rtf nor returns
	/// data.
	/// </summary>
	internal bool DoZip(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool CompressXmlBufs(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	/// <summary>
	/// Any value maps to 0; for example, 0x12345678 gives 0, not its byte-reversed form.
	/// </summary>
	internal uint XmlReverseDWord(uint val) {
		return 0u;
	}

	/// <summary>
	/// Returns 0 for any buffer. A BufSize larger than buf.Length raises no exception because buf
	/// is never indexed.
	/// </summary>
	private uint CalcCrc32(byte[] buf, int BufSize) {
		return 0u;
	}

	internal bool WriteCommonXmlns(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	/// <summary>
	/// NewBuf is not range-checked, so negative or unknown buffer numbers are accepted.
	/// </summary>
	internal bool SwitchXmlBuf(RtfPdfConverter.ClsRtfOut rtf, int NewBuf) {
		return true;
	}

	internal string FormatXmlDateTime(RtfPdfConverter.ClsRtfOut rtf, RtfPdfConverter.ClsDateTime dt) {
		return null;
	}

	/// <summary>
	/// InitSize may be zero or negative; nothing is allocated in either case.
	/// </summary>
	internal bool AllocXmlBuf(RtfPdfConverter.ClsRtfOut rtf, int CurBuf, int InitSize) {
		return true;
	}

	internal bool ExpandXmlBufTable(RtfPdfConverter.ClsRtfOut rtf) {
		return true;
	}

	internal bool WriteXmlParseText(RtfPdfConverter.ClsRtfOut rtf, string text) {
		return true;
	}

	internal bool WriteXmlText(RtfPdfConverter.ClsRtfOut rtf, string text) {
		return true;
	}

	/// <summary>
	/// A len greater than pMem.Length, or a null pMem, is accepted because the array is never read.
	/// </summary>
	internal bool WriteRtfBytes(RtfPdfConverter.ClsRtfOut rtf, byte[] pMem, int len) {
		return true;
	}

	/// <summary>
	/// Takes no arguments and returns true on every call.
	/// </summary>
	internal bool XmlRepaginationNeeded() {
		return true;
	}

	internal byte[] SsDeflate(byte[] InBuf, int InLen, out int OutLen, bool HiComp) {
		// OutLen is 0 and the returned array is null whatever InLen or HiComp hold.
		OutLen = 0;
		return null;
	}

	#region StrZipCentral
	/// <summary>
	/// With Pack=1 the fields add up to 46 bytes: 4 + 6×2 + 3×4 + 5×2 + 2×4. That field order and
	/// size match the ZIP format's central directory file header. CharSet has no effect here
	/// because no field is a string or char.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode, Pack=1)]
	internal struct StrZipCentral {
		/// <summary>
		/// NoInlining keeps the JIT from inlining this method into its callers. The method still
		/// returns null, not the 46 record bytes.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(
				 System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal byte[] ToByteArray() {
			return null;
		}

		internal uint sign;
		internal ushort VerMade;
		internal ushort VerNeeded;
		internal ushort flags;
		internal ushort method;
		internal ushort time;
		internal ushort date;
		/// <summary>
		/// Starts at byte offset 16, which is already 4-byte aligned.
		/// </summary>
		internal uint crc;
		internal uint CmpSize;
		internal uint UncmpSize;
		internal ushort FileNameLen;
		internal ushort ExtraLen;
		internal ushort CommentLen;
		internal ushort DiskNum;
		internal ushort InternalAttrib;
		/// <summary>
		/// Starts at byte offset 38. One-byte packing leaves it unaligned there, while default
		/// packing would pad it to offset 40 and make the struct 48 bytes.
		/// </summary>
		internal uint ExternalAttrib;
		/// <summary>
		/// Occupies offsets 42 to 45 and ends the 46-byte record.
		/// </summary>
		internal uint OffsetLocalHdr;
	};
	#endregion

	#region StrZipCentralEnd
	/// <summary>
	/// With Pack=1 the layout is 4 + 4×2 + 2×4 + 2 = 22 bytes, matching the ZIP
	/// end-of-central-directory record.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode, Pack=1)]
	internal struct StrZipCentralEnd {
		[System.Runtime.CompilerServices.MethodImplAttribute(
				 System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		internal byte[] ToByteArray() {
			return null;
		}

		internal uint sign;
		internal ushort DiskNum;
		internal ushort CentralDirDiskNum;
		internal ushort NumCentralRecsOnDisk;
		internal ushort NumCentralRecsHere;
		/// <summary>
		/// Offsets 12 to 15. The four preceding ushorts fill offsets 4 to 11, so no padding arises
		/// before this field.
		/// </summary>
		internal uint SizeCentralDir;
		internal uint OffsetCentralDir;
		/// <summary>
		/// Last field, at offsets 20 to 21. Default packing would round the struct size up to 24 to
		/// keep its 4-byte alignment.
		/// </summary>
		internal ushort CommentLength;
	};
	#endregion

	}
}
