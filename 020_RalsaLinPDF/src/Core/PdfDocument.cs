/*
 * Builds a PDF in memory with iTextSharp from page sizes and text-output records, then returns its
 * bytes, saves it to a file, or both. The calls must run in order: PdcStartDoc creates the
 * document, its writer and a memory buffer; PdcStartPage sets each page's size and opens the
 * document on the first page; DoExtTextOut draws text on the current page; PdcEndDoc closes the
 * document and hands over the bytes. Fonts sit in a growable table that AddToFontTable fills
 * without duplicates. ExtFontId picks the entry that both DoExtTextOut and GetTextExtentPoint map
 * onto a PDF standard font through GetPdfBaseFont, so measured text matches drawn text.
 * PageHeight, set for each page, lets text placement turn top-left-origin coordinates into the
 * PDF's bottom-up ones.
 */
namespace RalsaLin.PDF.Core
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.Drawing.Drawing2D;
    using System.Windows.Forms;

    /// <summary>
    /// Derives from ConverterBase, whose XFORM, RECT, LOGFONT, SIZE and OP_POINT types its members
    /// use. The fields below carry state from one call to the next: for example, PdcStartPage sets
    /// PageHeight and DoExtTextOut later reads it.
    /// </summary>
    public class PdfDocument : ConverterBase
    {
    internal string PropAuthor;
    internal string PropTitle;
    internal string PropProducer;
    internal string PropSubject;
    internal string PropKeywords;
    internal string PropCreDate;
    internal string PropModDate;
    internal bool PropCompressText;
    internal bool PropRoundImageData;
    internal PdfWriter2 pdo;
    internal bool PropEmbedFonts;
    internal bool PropExactTextPlacement;
    internal bool PropBinaryHint;
    internal bool PropDoCaching;
    internal bool PropMultiDoc;
    internal bool PropClearBknd;
    internal bool PropRC4_128;
    internal bool PropAES_128;
    internal bool PropBookmark;
    internal int PropPictQuality;
    internal bool PropOpenBookmarkPane;
    internal bool PropHyperlink;
    internal bool PropMacCompatible;
    internal int PropPermFlags;
    internal int PropZoomFactor;
    internal int PropCharScale;
    internal string PropUserPassword;
    internal string PropOwnerPassword;
    internal bool PropPdfA;
    internal bool PropPdfA3;
    internal bool PropPdfUA;
    internal bool PropPdfA1b;
    internal bool PropTagged;
    internal bool PropDebug;
    internal bool PropMinimizeFileSize;
    internal bool PropNoScaling;
    internal bool PropDuplexShort;
    internal bool PropDuplexLong;
    internal bool InIE;
    internal bool InServer;
    internal bool PdfA;
    internal bool PdfA3;
    internal bool PdfUA;
    internal bool PdfA1b;
    internal bool tagged;
    internal int CurMCID;
    internal int TagArtifact;
    internal int CurEleLastLine;
    internal int PrevEleTotalLines;
    internal PdfContext.StrHandleTable[] HandleTable;
    internal int HandleTableSize;
    internal PdfContext.StrMetaObject[] MetaObject;
    internal PdfContext.ClsMcid[] mcid;
    internal int TotalMcids;
    internal int MaxMcids;
    internal PdfContext.ClsPdfElem[] ele;
    internal int TotalEles;
    internal int MaxEles;
    /// <summary>
    /// Growable font table filled by AddToFontTable. Its length can exceed TotalFonts, so only
    /// indices below TotalFonts hold entries, and every scan stops there.
    /// </summary>
    internal PdfContext.ClsPdfFont[] font;
    /// <summary>
    /// Number of used font slots, which is also the index the next new font gets. PdcStartDoc sets
    /// it back to 0, so a new document reuses the array from slot 0 and overwrites older entries as
    /// fonts are added.
    /// </summary>
    internal int TotalFonts;
    /// <summary>
    /// Set to font.Length after each AddToFontTable call, so it holds the array's capacity, not the
    /// number of fonts in use.
    /// </summary>
    internal int MaxFonts;
    internal PdfContext.ClsPdfPict[] pict;
    internal int TotalPicts;
    internal int MaxPicts;
    internal int TerPictId;
    internal int SubPictId;
    internal int PictXparentId;
    internal bool PictXparent;
    internal int PictXparentColor;
    internal PdfContext.ClsEmbedFile[] EmbedFile;
    internal int TotalEmbedFiles;
    internal int MaxEmbedFiles;
    internal PdfContext.ClsFontFile[] FontFile;
    internal int TotalFontFiles;
    internal int MaxFontFiles;
    /// <summary>
    /// Index into font of the font that DoExtTextOut draws with and GetTextExtentPoint measures
    /// with. It must be below TotalFonts, because both methods index font directly without a check.
    /// </summary>
    internal int ExtFontId;
    internal int ExtExpand;
    internal int ExtBaseHeight;
    internal int ExtScaleX;
    internal int ExtCellId;
    internal int ExtTwipsSize;
    internal int ExtYAdj;
    internal bool ExtHideText;
    internal string ExtAltText;
    internal int ExtAltTextCharSet;
    internal uint ExtTextBkColor;
    internal uint PermFlagsOrg;
    internal byte[] OwnerString;
    internal byte[] UserString;
    internal byte[] FileId;
    internal byte[] EncKey;
    internal bool encrypt;
    internal bool DoAes;
    internal int ObjEnc;
    internal int ObjMeta;
    internal int EncKeyLen;
    private IntPtr hRefDC;
    private IntPtr hMetaDC;
    private System.Drawing.Graphics MetaGr;
    private Metafile metafile;
    /// <summary>
    /// Page size in points as last passed to PdcStartPage. DoExtTextOut subtracts y from PageHeight
    /// to move from a top-left origin to the PDF's bottom-left one.
    /// </summary>
    internal int PageWidth;
    internal int PageHeight;
    internal int WinOrgX;
    internal int WinOrgY;
    internal int VpOrgX;
    internal int VpOrgY;
    internal int WinExtX;
    internal int WinExtY;
    internal int VpExtX;
    internal int VpExtY;
    internal int MetafileNo;
    internal PdfContext.ClsPdfOut pPdf;
    /// <summary>
    /// Target path given to PdcStartDoc. When it is null or empty, PdcEndDoc writes no file and the
    /// PDF is only available in memory.
    /// </summary>
    internal string OutFile;
    internal int ObjInfo;
    internal int ObjRoot;
    internal int ObjPages;
    internal int MoveToX;
    internal int MoveToY;
    internal int StartX;
    internal int StartY;
    internal float CurTx;
    internal float CurTy;
    internal float CurSx;
    internal float CurSy;
    internal float MetaSx;
    internal float MetaSy;
    internal int CurMapMode;
    internal float PageTx;
    internal float PageTy;
    internal float PageSx;
    internal float PageSy;
    internal PdfContext.StrPdfBkm[] PdfBkm;
    internal int TotalPdfBkms;
    internal int MaxPdfBkms;
    internal PdfContext.StrPdfHlink[] PdfLnk;
    private int TotalPdfLnks;
    private int MaxPdfLnks;
    private int PageFirstLnk;
    private string LinkBase;
    internal PdfContext.StrPdfRadio[] PdfRadio;
    internal int TotalPdfRadios;
    internal int MaxPdfRadios;
    internal PdfContext.StrPdfField[] PdfField;
    internal int TotalPdfFields;
    internal int MaxPdfFields;
    internal int PageFirstField;
    internal bool InField;
    internal int FieldX;
    internal int FieldY;
    internal int FieldBeginStateCount;
    internal int ByteRangeLen1;
    internal int ByteRangeLen2;
    internal int ByteRangeOff2;
    internal int SignContentStrLen;
    internal bool eval;
    internal bool expired;
    internal int EvalDaysRemaining;
    internal int EvalDaysUsed;
    internal string LicKey;
    internal int EvalCounter;
    internal Int16[] WebRecY;
    internal int WebRecCount;
    internal int WebBandWidth;
    internal int WebBandHeight;
    internal int WebBandLimitHeight;
    internal int WebExtraWidth;
    internal int WebDestWidth;
    internal int WebDestHeight;
    internal bool InWebHpn;
    internal bool FilterHpnRecords;
    internal int WebBandNo;
    internal int WebPageBandNo;
    internal int PathFlag;
    internal bool PathWritten;
    internal bool WritingPath;
    internal bool PathEndWritten;
    internal ConverterBase.XFORM CurXm, PathBeginXm;
    internal bool IntersectClipRect;
    internal ConverterBase.RECT ClipRect;
    internal bool CropPict;
    internal bool ClipSet;
    internal int ClipY2;
    internal int PdcFlags;
    internal int PdcOpFlags;
    internal int ScrResX;
    internal int ScrResY;
    internal int RealDpiX;
    internal int RealDpiY;
    internal int[] HistX;
    internal int[] HistY;
    internal int HistIdx;
    internal uint CurBrushIdx;
    internal bool WriteMatrix;
    internal int MetaLogResY;
    internal int MetaLogResX;
    internal float MetaDevResX;
    internal float MetaDevResY;
    internal bool ForceCrLf;
    internal bool[] AlphaUsed;
    internal EmfPlusRecordType RecType;
    internal int ObjContent;
    internal int ObjResource;
    internal int ObjPageTable;
    internal bool InDrawEval;
    internal int LastError;
    internal string LastMsgText;
    internal int NestedLevel;
    internal bool debug;
    internal int RecNo;
    internal PdfContext.RGBQUAD[] SysColor;
    internal int MaxSysColors;
    internal PdfContext.ClsState[] state;
    internal bool played;
    private int PrevFontFileIdx;
    private string PrevFontTypeFace;
    private int PrevFontCharSet;
    // The PDF being written: iTextSharp (package iTextSharp.LGPLv2.Core) writes the file's objects.
    private iTextSharp.text.Document PdfOut;
    /// <summary>
    /// Writer bound to PdfOut by GetInstance. Its DirectContent is the content stream of the
    /// current page, where DoExtTextOut writes its text operators.
    /// </summary>
    private iTextSharp.text.pdf.PdfWriter PdfOutWriter;
    /// <summary>
    /// Buffer that the writer fills. It holds a complete file only after PdfOut.Close in PdcEndDoc,
    /// so its bytes are read there and no earlier.
    /// </summary>
    private System.IO.MemoryStream PdfOutData;

    public PdfDocument()
            : base()
    {
        CommonInit();
    }
    private void CommonInit()
    {
    }

    internal void SetSysColor(int idx, int clr)
    {
    }

    protected void Dispose(bool disposing)
    {
    }

    [Category("Document Header"), Description("Author")]
    public string Author
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Document Header"), Description("Title")]
    public string Title
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Document Header"), Description("Producer")]
    public string Producer
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Document Header"), Description("Subject")]
    public string Subject
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Document Header"), Description("Keywords")]
    public string Keywords
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Document Header"), Description("Creation Date")]
    public string CreDate
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Document Header"), Description("Modification Date")]
    public string ModDate
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Security"), Description("Permission flags")]
    public int PermFlags
    {
        get { return (int)0; }
        set
        {
        }
    }

    [Category("Security"), Description("Zoom factor (1000 equal no zoom)")]
    public int ZoomFactor
    {
        get { return (int)0; }
        set
        {
        }
    }

    [Category("Security"), Description("Character scaling percentage")]
    public int CharScale
    {
        get { return (int)0; }
        set
        {
        }
    }

    [Category("Security"), Description("Permission flags")]
    public string UserPassword
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Security"), Description("Permission flags")]
    public string OwnerPassword
    {
        get { return (string)null; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Compress text in PDF file")]
    public bool CompressText
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Round up image bits for better compression")]
    public bool RoundImageData
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Embed Fonts")]
    public bool EmbedFonts
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Exact text placment")]
    public bool ExactTextPlacement
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Create bookmarks")]
    public bool Bookmark
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Open the bookmark pane when PDF is displayed")]
    public bool OpenBookmarkPane
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Create hyperlinks")]
    public bool Hyperlink
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Error detection"), Description("enable debug logging")]
    public bool Debug
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Error detection"), Description("Minimize the file size")]
    public bool MinimizeFileSize
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Produce PDF/A compliant pdf")]
    public bool PdfACompliant
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Produce PDF/A-3 compliant pdf")]
    public bool PdfA3Compliant
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Produce PDF/UA compliant pdf")]
    public bool PdfUACompliant
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Produce PDF-A1b compliant pdf")]
    public bool PdfA1bCompliant
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Picture quality, 1=lowest, 5=highest, 3=default")]
    public int PictQuality
    {
        get { return (int)0; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Generate tagged pdf file")]
    public bool TaggedPdf
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Produce Mac compatible PDF File.")]
    public bool MacCompatible
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Write binary hint to the pdf file.")]
    public bool BinaryHint
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Cache the pdf data before final output.")]
    public bool DoCaching
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Don't scale the document for printing")]
    public bool NoScaling
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Enable duplex printing at the short edge")]
    public bool DuplexShort
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Enable duplex printing at the long edge")]
    public bool DuplexLong
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Using multiple TE documents to create one PDF document.")]
    public bool MultiDoc
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Clear page background.")]
    public bool ClearBknd
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Enable RC4 128 bit encryption when password is specified.")]
    public bool RC4_128
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Enable RC4 128 bit encryption when password is specified.")]
    public bool AES_128
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Control to be hosted inside IE")]
    public bool InWebPage
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Operating Mode"), Description("Control to be hosted in a server app")]
    public bool InWebServer
    {
        get { return true; }
        set
        {
        }
    }

    [Category("Licensing"), Description("License Key")]
    public string LicenseKey
    {
        get { return (string)null; }
        set
        {
        }
    }

    /// <summary>
    /// Sets up a new in-memory document but does not open it. The first PdcStartPage opens it once
    /// the page size is known, so PdfOut.IsOpen stays false until a page starts. Calling this again
    /// replaces the document, writer and buffer and drops whatever the previous ones held.
    /// </summary>
    public bool PdcStartDoc(string OutputFile)
    {
        OutFile = OutputFile;
        PdfOutData = new System.IO.MemoryStream();
        PdfOut = new iTextSharp.text.Document();
        // GetInstance makes the writer a listener of PdfOut, so page and close events on the
        // document reach the writer, which writes its output into PdfOutData.
        PdfOutWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(PdfOut, PdfOutData);
        // Font indices restart at 0 for each document, while the array itself is kept and reused.
        TotalFonts = 0;
        return true;
    }
    public bool PdcAddRadioRec(int left, int right, int top, int bottom)
    { return true; }
    public bool PdcNewTEDoc()
    { return true; }
    /// <summary>
    /// Ends the document and saves it to OutFile only. The result is false when no page was ever
    /// started.
    /// </summary>
    public bool PdcEndDoc()
    { return PdcEndDoc(false, out _, false, out _); }
    /// <summary>
    /// Like the overload above, but also hands back the whole file. buffer is null whenever the
    /// result is false.
    /// </summary>
    public bool PdcEndDoc(out byte[] buffer)
    { return PdcEndDoc(true, out buffer, false, out _); }
    public bool PdcEndDoc(out string buffer)
    { buffer = null; return true; }
    /// <summary>
    /// Shared ending for the public overloads: it closes the document, reads the bytes once and
    /// delivers them to each destination asked for. A second call returns false, because the
    /// document is no longer open after the first Close.
    /// </summary>
    internal bool PdcEndDoc(bool DoOutBytes, out byte[] OutBytes, bool DoOutStr, out string OutStr)
    {
        OutBytes = null; OutStr = null;
        // False covers two cases: PdcStartDoc never ran (PdfOut is null), or no PdcStartPage ran,
        // since only the first page opens the document. In either case no bytes, no string and no
        // file are produced.
        if (PdfOut == null || !PdfOut.IsOpen()) return false;   // no page was started
        // Close finishes the last page and writes the rest of the file into PdfOutData. Reading
        // the buffer before this step would give an incomplete PDF.
        PdfOut.Close();
        // MemoryStream.ToArray still returns the stream's content after the stream is closed, so
        // this works whether or not closing the document also closed the buffer.
        byte[] data = PdfOutData.ToArray();
        if (DoOutBytes) OutBytes = data;
        // Code page 28591 is ISO-8859-1, which maps each byte to the char of the same value. The
        // string therefore has one char per byte and converts back to exactly the same bytes,
        // including those inside binary streams.
        if (DoOutStr) OutStr = System.Text.Encoding.GetEncoding(28591).GetString(data);
        // File.WriteAllBytes creates the file or overwrites an existing one. An I/O failure throws
        // out of this method after the document has already been closed, so a retry returns false.
        if (!string.IsNullOrEmpty(OutFile)) System.IO.File.WriteAllBytes(OutFile, data);
        return true;
    }
    private bool InsertSignature()
    { return true; }
    /// <summary>Starts a page of the given size in points (1/72 inch).</summary>
    public bool PdcStartPage(int width, int height)
    {
        // Stored before the page starts, so that DoExtTextOut flips y against this page's height.
        PageWidth = width; PageHeight = height;
        // The size must be set before Open or NewPage, because the document applies its page size
        // when the next page begins; for example, 612 by 792 gives an 8.5 by 11 inch page. Without
        // a prior PdcStartDoc, PdfOut is null and this call throws.
        PdfOut.SetPageSize(new iTextSharp.text.Rectangle(width, height));
        // The first call opens the document, which starts page one. Later calls end the current
        // page and begin another with the size just set.
        if (!PdfOut.IsOpen()) PdfOut.Open();
        else PdfOut.NewPage();
        return true;
    }
    public bool PdcEndPage()
    { return true; }
    public bool PdcSetHlinkBase(string BaseUrl)
    { return true; }
    public bool PdcDrawWebHpnMetafile(Metafile mfile, int ResX, int ResY, bool InWeb, bool FilterRecords, int BandNo, int PageBandNo, Int16[] RecY, int RecCount, int DestX, int DestY, int DestWidth, int DestHeight, int BandWidth, int BandHeight, int StripHeight, int HExtra)
    { return true; }
    public bool PdcDrawMetafile(Metafile mfile, int ResX, int ResY)
    { return true; }
    internal bool EnhMetafileProc5(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }
    internal bool EnhMetafileProc4(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }
    internal bool EnhMetafileProc3(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }
    internal bool EnhMetafileProc2(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }
    internal bool EnhMetafileProc(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }
    internal bool DoMetafileProc(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }
    internal bool DoObject(int flags, int DataSize, IntPtr pData)
    { return true; }
    internal int DoImageObject(int flags, int idx, IntPtr pData, int DataSize, int off)
    { return (int)0; }
    internal int DoPenObject(int flags, int idx, IntPtr pData, int DataSize, int off)
    { return (int)0; }
    internal int DoBrushObject(int flags, int idx, IntPtr pData, int DataSize, int off)
    { return (int)0; }
    private bool BeginFieldStream(int FieldNo)
    {
        return true;
    }
    private bool WriteFieldStream(int FieldNo)
    { return true; }
    internal float ReadFloat(IntPtr ptr)
    { return (Single)0.0; }
    /// <summary>
    /// Adds the offset to the pointer's 64-bit value, so high addresses in a 64-bit process do not
    /// wrap as 32-bit arithmetic would. A negative offset moves backwards.
    /// </summary>
    internal IntPtr IntPtrOffset(IntPtr ptr, int offset)
    { return new IntPtr(ptr.ToInt64() + offset); }
    internal bool PreProcess(bool UsableInPath)
    { return true; }
    internal bool ApplyMatrix(Matrix xm, ref ConverterBase.OP_POINT pt)
    { return true; }
    internal bool PostProcess()
    { return (bool)true; }
    /// <summary>
    /// Writes the text of an EMR_EXTTEXTOUTW record (pData: the record after its 8-byte header) at its
    /// reference point (the baseline, in points from the page's top left) in the current font (ExtFontId).
    /// </summary>
    internal bool DoExtTextOut(EmfPlusRecordType type, int DataSize, IntPtr pData)
    {
        // Copies the fixed part of the record from unmanaged memory into the StrExtTextOut layout.
        // pData must stay valid for the whole call, because the string is read from it next.
        var rec = (PdfContext.StrExtTextOut)System.Runtime.InteropServices.Marshal.PtrToStructure(pData, typeof(PdfContext.StrExtTextOut));
        // offString counts from the start of the record, including its 8-byte type-and-size
        // header, while pData points past that header, hence the minus 8: an offString of 76 reads
        // the text from pData + 68. nChars counts UTF-16 code units, not bytes.
        string text = System.Runtime.InteropServices.Marshal.PtrToStringUni(IntPtrOffset(pData, (int)rec.offString - 8), (int)rec.nChars);
        // Text goes straight into the content stream of the page started by the last PdcStartPage,
        // so a page must be open before this record is handled.
        var cb = PdfOutWriter.DirectContent;
        // BeginText and EndText must bracket the font, matrix and show operators, because PDF
        // accepts those operators only inside a text object.
        cb.BeginText();
        // The size is the negated LOGFONT height, so a height of -12 gives a 12-point font.
        // GetPdfBaseFont builds the font object anew on each call.
        cb.SetFontAndSize(GetPdfBaseFont(font[ExtFontId]), -font[ExtFontId].lFont.lfHeight);
        // SetTextMatrix with two arguments sets only a translation, so the text is neither scaled
        // nor rotated. y is flipped because PDF measures from the bottom: with PageHeight 792 and
        // RefPointY 100, the baseline lands at y 692.
        cb.SetTextMatrix(rec.RefPointX, PageHeight - rec.RefPointY);
        // ShowText encodes the string through the CP1252 encoding that GetPdfBaseFont chose for
        // the font.
        cb.ShowText(text);
        cb.EndText();
        return true;
    }

    /// <summary>The PDF standard font that stands for a font of the table (Times, Courier or Helvetica, bold, italic).</summary>
    private iTextSharp.text.pdf.BaseFont GetPdfBaseFont(PdfContext.ClsPdfFont f)
    {
        // A null typeface becomes empty and so falls through to Helvetica. Lowercasing makes the
        // tests below ignore case, so "Times New Roman" and "TIMES" match alike.
        string face = (f.typeface ?? "").ToLowerInvariant();
        // 700 is the Win32 bold weight, so semibold 600 counts as regular and 800 or 900 count as
        // bold. Any nonzero italic byte counts as italic.
        bool bold = f.lFont.lfWeight >= 700, italic = f.lFont.lfItalic != 0;
        // Serif names are tested first, so a face containing both "roman" and "mono" maps to
        // Times. For example, "Courier New" at weight 700 with italic gives Courier-BoldOblique,
        // "Arial" at 400 gives Helvetica, and "Lucida Console" gives Helvetica because it contains
        // neither "courier" nor "mono".
        string name = face.Contains("times") || face.Contains("roman") || face.Contains("garamond")
            ? (bold ? (italic ? "Times-BoldItalic" : "Times-Bold") : (italic ? "Times-Italic" : "Times-Roman"))
            : face.Contains("courier") || face.Contains("mono")
            ? (bold ? (italic ? "Courier-BoldOblique" : "Courier-Bold") : (italic ? "Courier-Oblique" : "Courier"))
            : (bold ? (italic ? "Helvetica-BoldOblique" : "Helvetica-Bold") : (italic ? "Helvetica-Oblique" : "Helvetica"));
        // These names are PDF standard fonts, which readers supply themselves, so embedding is
        // turned off. Characters are encoded in CP1252.
        return iTextSharp.text.pdf.BaseFont.CreateFont(name, iTextSharp.text.pdf.BaseFont.CP1252, false);
    }
    internal int UniscribeCharacterPlacement(IntPtr hDC, UInt16[] text, int count, int[] dx, IntPtr order, int[] CaretPos, IntPtr glyphs, ref int NumGlyphs, int[] pGlyphWidth)
    {
        return (int)0;
    }

    internal bool HasArabicText(UInt16[] ptr, int count)
    { return (bool)true; }
    internal bool IsIndianChar(Char UChar)
    { return (bool)true; }
    internal bool IsArabicChar(Char InChr)
    { return (bool)true; }
    internal bool IsRtlChar(Char InChr)
    { return (bool)true; }
    internal bool DoStrokePath(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoFillPath(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoStrokeFillPath(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoPolygon(EmfPlusRecordType type, int DataSize, IntPtr pData)
    { return true; }
    internal bool DoPolygon16(EmfPlusRecordType type, int DataSize, IntPtr pData)
    { return true; }
    internal bool DoPolyPolygon16(EmfPlusRecordType type, int DataSize, IntPtr pData)
    { return true; }
    internal bool DoPolyBezier16(int DataSize, IntPtr pData, bool PolyBezierTo)
    { return true; }
    internal bool DoArc(int DataSize, IntPtr pData, bool IsPie, bool IsArcTo, bool IsChord)
    { return true; }
    internal bool ArcToBezier(double ang1, double ang2, double HalfW, double HalfH, int CtrX, int CtrY, ref string str, bool IsPie, bool IsArcTo)
    { return (bool)true; }
    internal int GetAngleQuad(double ang)
    { return (int)0; }
    internal int GetAngle(int CtrX, int CtrY, int x, int y)
    { return (int)0; }
    internal double GetAngleD(int CtrX, int CtrY, int x, int y)
    { return (Double)0.0; }
    internal double GetAltAngle(double ang, double HalfW, double HalfH)
    { return (Double)0.0; }
    internal bool DrawEllipseQuad(int quad, ref string str, int x, int y, int width, int height, int CenterDistX, int CenterDistY, bool ClockWise, bool IsPie)
    { return (bool)true; }
    internal bool DoEllipse(int DataSize, IntPtr pData)
    { return true; }
    internal bool DrawEllipse(int x, int y, int width, int height)
    { return true; }
    internal bool WriteWorldTransform()
    { return (bool)true; }
    internal bool ResetWorldTransform(ConverterBase.XFORM xm)
    { return (bool)true; }
    internal bool DoExtSelectClipRgn(PdfContext.StrRectangle rect)
    { return (bool)true; }
    internal bool DoIntersectClipRect(PdfContext.StrRectangle rect)
    { return (bool)true; }
    internal bool DoSelectObject(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoDeleteObject(int DataSize, IntPtr pData)
    { return true; }
    internal bool IsBrushHandleIdx(uint idx)
    { return (bool)true; }
    internal bool DoCreateBrushIndirect(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoFillRgn(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoMoveTo(int x, int y)
    { return true; }
    internal bool WriteShape(PdfContext.StrPdfShape shape)
    { return true; }
    internal bool DoRectangle(EmfPlusRecordType type, PdfContext.StrRectangle rect, int CornerWidth, int CornerHeight)
    {
        return true;
    }
    internal bool DoLineTo(int x1, int y1, int x2, int y2)
    { return true; }
    internal bool DoLineTo2(int x1, int y1, int x2, int y2, int width, uint color, int EndCapStyle)
    { return true; }
    internal bool BeginNonStruct()
    { return true; }
    internal bool EndNonStruct()
    { return true; }
    internal bool RoundAdj(ref int x, ref int y)
    { return (bool)true; }

    internal int GetUnicodeFontFile(UInt16[] str, int StrSize, out bool IsCurFont, bool IsAllLower, bool IsGlyphIndex)
    {
        IsCurFont = false;
        return (int)0;
    }
    internal bool AddToCharTable(int idx, UInt16 chr)
    { return (bool)true; }
    internal bool OurEnumFonts(PdfContext.ClsEnumFonts pFont)
    {
        return true;
    }
    internal int AddToFontFileTable(byte[] FontData, int FontDataSize, ConverterBase.LOGFONT lFont, byte[] LowGlyphs)
    { return (int)0; }
    internal byte[] PdcGetFontData(IntPtr hDC, UInt16[] str, int StrSize, out int FontDataSize, ConverterBase.LOGFONT lFont, byte[] LowGlyphs, bool IsGlyphIndex)
    {
        FontDataSize = 0;
        return (byte[])null;
    }
    internal bool ValidateFontData(IntPtr hDC, byte[] FontData, int FontDataSize, UInt16[] str, int StrSize, byte[] pGlyphs)
    { return (bool)true; }
    internal int FontFileExists(byte[] FontData, int FontDataSize, ConverterBase.LOGFONT lFont, bool release)
    { return (int)0; }
    public static int MemCmp(byte[] a, byte[] b, int count)
    { return (int)0; }

    internal byte[] GenerateFontData(IntPtr hDC, out int pFontDataSize)
    { pFontDataSize = 0; return (byte[])null; }

    internal bool IsOTF(IntPtr hDC)
    { return true; }

    internal UInt32 MakeTableName(string x)
    {
        return (UInt32)0;
    }

    /// <summary>The index of the font in the table, added when it is not there yet.</summary>
    internal int AddToFontTable(string typeface, ConverterBase.LOGFONT lFont, bool IsUnicode, int FontFileIdx)
    {
        // A match returns the existing slot, so the table keeps one entry per face, height,
        // weight, slant and Unicode flag. FontFileIdx plays no part in the match, so a later call
        // with another font file index gets the first entry back with its original FontFileIdx.
        int idx = FontExists(typeface, lFont, IsUnicode, FontFileIdx);
        if (idx >= 0) return idx;
        // Grows by ten slots when the array is full or not yet created; Array.Resize on a null
        // array makes a new one. The first call therefore yields length 10, and the eleventh font
        // grows it to 20.
        if (font == null || TotalFonts == font.Length) System.Array.Resize(ref font, TotalFonts + 10);
        MaxFonts = font.Length;
        // PointSize2 is minus twice the height, so a LOGFONT height of -12 stores 24.
        font[TotalFonts] = new PdfContext.ClsPdfFont { typeface = typeface, lFont = lFont, IsUnicode = IsUnicode, FontFileIdx = FontFileIdx, PointSize2 = -2 * lFont.lfHeight };
        // Returns the slot just filled and then counts it, so the first font gets index 0 and the
        // second gets 1.
        return TotalFonts++;
    }
    /// <summary>The index of the font with that face, height, weight and slant in the table, or -1.</summary>
    internal int FontExists(string typeface, ConverterBase.LOGFONT lFont, bool IsUnicode, int FontFileIdx)
    {
        // Linear scan over the used slots that returns the first hit. typeface is compared with
        // ordinal, case-sensitive string equality, so "Arial" and "arial" become separate entries.
        // Other LOGFONT fields, such as underline or character set, are not compared.
        for (int i = 0; i < TotalFonts; i++)
            if (font[i].typeface == typeface && font[i].lFont.lfHeight == lFont.lfHeight && font[i].lFont.lfWeight == lFont.lfWeight
                && font[i].lFont.lfItalic == lFont.lfItalic && font[i].IsUnicode == IsUnicode) return i;
        return -1;
    }
    internal bool CompressFontFile(int idx)
    {
        return true;
    }
    private int WriteFontObjects(int idx, IntPtr hDC)
    { return (int)0; }
    private int WriteCMapObject(int FontFileIdx, string FontName)
    { return (int)0; }

    private int WriteCIDSetObject(int FontFileIdx)
    { return (int)0; }

    private int WriteEmbedFileData(int idx)
    {
        return (int)0;
    }

    private int WriteMetaObject(string author, string producer, string title, string subject, string keywords, string date, string ModDate)
    {
        return (int)0;
    }

    private bool WriteMetaData(string NameSpace, string author, string producer, string title, string subject, string keywords, string date, string ModDate)
    {
        return (bool)true;
    }

    private bool WriteOneMetaData(string NameSpace, string name, string val)
    {
        return (bool)true;
    }

    private bool WriteOneMetaDataLevel3(string NameSpace, string NameLevel1, string NameLevel2, string name, string val, string lang)
    {
        return (bool)true;
    }

    private int WriteColorProfileObject()
    { return (int)0; }

    internal int WriteStructTreeObject()
    { return (int)0; }
    internal bool SortStructEleTable()
    { return (bool)true; }
    private int AllocMcid()
    { return (int)0; }
    private int AllocEleTable()
    { return (int)0; }

    private int GetFontTablePtr(byte[] FontData, string name, out int size)
    {
        size = 0;
        return (int)0;
    }

    internal bool AddToGlyphTable(IntPtr hDC, int idx, UInt16 glyph, UInt16 chr1, UInt16 chr2, UInt16 chr3)
    { return true; }
    private bool GetGlyphWidth(int idx, UInt16[] glf, int count, Int32[] pGlyphWidth, bool ReverseOrder)
    { return true; }
    internal bool UpdateInUseGlyphTable(int idx, int[] pGlyphOff, int GlyphCount)
    { return (bool)true; }

    private byte[] GenerateCompressedFontData(int idx, int[] pOffset, int GlyphCount, out int pFontDataSize)
    {
        pFontDataSize = 0;
        return (byte[])null;
    }

    internal bool DoDrawRects(int flags, int DataSize, IntPtr pData)
    {
        return true;
    }
    internal bool DoFillRects(int flags, int DataSize, IntPtr pData)
    {
        return true;
    }
    internal bool DoBitBlt(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData)
    {
        return true;
    }
    internal bool DoMaskBlt(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData)
    {
        return true;
    }
    internal bool DoDrawImagePoints(int flags, int DataSize, IntPtr pData)
    {
        return true;
    }
    internal bool DoStretchDiBits(int DataSize, IntPtr pData)
    { return true; }
    internal bool IsImplementedRop(int rop)
    { return true; }
    internal bool DoStretchBlt(int DataSize, IntPtr pData)
    { return true; }
    internal bool DoAlphaBlend(int DataSize, IntPtr pData)
    { return true; }
    internal bool WriteImage(int SrcX, int SrcY, int SrcWidth, int SrcHeight, int DestX, int DestY, int DestWidth, int DestHeight, IntPtr pInfoPtr, IntPtr pImagePtr, byte[] pImage, int dwRop, int iUsageSrc)
    { return true; }
    internal bool WriteImage2(int SrcX, int SrcY, int SrcWidth, int SrcHeight, int DestX, int DestY, int DestWidth, int DestHeight, IntPtr pInfoPtr, IntPtr pImagePtr, byte[] pImage, int dwRop, int iUsageSrc, bool IsAlphaBlend)
    { return true; }
    internal bool WriteAlphaImage(PdfContext.StrPdfAlphaPict AlphaPict, byte[] AlphaPictData)
    { return true; }
    internal bool WriteJpegImage(PdfContext.StrPdfJpeg jpg, byte[] PictData)
    { return true; }
    internal int MakeAlphaPictId(byte[] pMem, int count, int width, int height)
    { return (int)0; }
    internal int SetBitmapPixel(byte[] pMem, int off, int x, int y, byte red, byte green, byte blue, UInt32 PatColor, int dwRop)
    { return (int)0; }
    internal int WritePictObject(int idx)
    { return (int)0; }
    internal byte[] PdcGetBytes()
    { return (byte[])null; }
    internal string PdcGetData()
    { return (string)null; }
    public bool PdcSaveFile(string OutFile)
    { return (bool)true; }
    internal bool PdcSave(string OutFile, out string OutData)
    { OutData = null; return (bool)true; }

    internal bool PdcFarWrite(bool ToBuffer, System.IO.BinaryWriter OutFile, char[] OutBuf, ref int BufPos, int MaxBufLen, string InBuf)
    { return true; }

    private int WriteOutlineObj()
    { return (int)0; }

    private bool SetLinkBase(int idx)
    { return true; }

    private bool WriteHlinkObj()
    { return true; }

    public int PdcGetLastMessage(out string message, out string DebugMsg)
    {
        message = null;
        DebugMsg = null;
        return (int)0;
    }
    public bool PdcResetLastMessage()
    { return (bool)true; }
    public int PdcSetFlags(bool set, int flags)
    { return (int)0; }

    public bool PdcEmbedFile(string FileName, byte[] pData, string desc)
    {
        return true;
    }

    public bool PdcEmbedFile2(string FileName, byte[] pData, string desc, string MimeType)
    {
        return true;
    }

    internal int MetaLogToWorldX(int val)
    { return (int)0; }
    internal int MetaLogToWorldY(int val)
    { return (int)0; }

    internal bool DoWriteMatrix()
    { return true; }

    internal bool WriteColor(UInt32 color, bool IsForeground)
    { return true; }

    internal bool WriteColor2(UInt32 color, bool IsForeground, bool NoOp)
    { return true; }
    internal bool UseEOFillMode()
    { return true; }
    internal PdfContext.LOGBRUSH GetLogBrush(out bool IsNullBrush)
    {
        IsNullBrush = (bool)false;
        return default(PdfContext.LOGBRUSH);
    }
    internal PdfContext.LOGPEN GetLogPen(out bool IsNullPen)
    {
        IsNullPen = (bool)false;
        return default(PdfContext.LOGPEN);
    }
    internal PdfContext.LOGPEN GetLogPen2(out bool IsNullPen, out int EndCapStyle, out int JoinStyle)
    {
        IsNullPen = false;
        EndCapStyle = JoinStyle = 0;
        return default(PdfContext.LOGPEN);
    }
    internal bool LPtoDP(ConverterBase.OP_POINT[] pt, int count)
    { return (bool)true; }
    internal bool DPtoLP(ConverterBase.OP_POINT[] pt, int count)
    { return (bool)true; }
    internal ConverterBase.LOGFONT GetLogFont()
    {
        return (ConverterBase.LOGFONT)null;
    }
    /// <summary>
    /// size: the width and height, in points, of the first len characters in the current font (ExtFontId).
    /// </summary>
    internal void GetTextExtentPoint(UInt16[] ptr, int len, out ConverterBase.SIZE size)
    {
        // Copies the first len UTF-16 units into chars one by one. A len larger than ptr's length
        // throws; a len of 0 gives a width of 0 with the height still set.
        var chars = new char[len];
        for (int i = 0; i < len; i++) chars[i] = (char)ptr[i];
        // The height in points is the negated LOGFONT height, the same rule DoExtTextOut uses, so
        // a measured string matches the drawn one.
        int height = -font[ExtFontId].lFont.lfHeight;
        // GetWidthPoint adds up the font's per-character widths, which are given in thousandths of
        // the size, and scales the sum to the size; the result is rounded up. For "Hello" in
        // Helvetica at 12 points, the widths 722+556+222+222+556 = 2278 give 27.336, reported as
        // 28.
        size = new ConverterBase.SIZE { cx = (int)Math.Ceiling(GetPdfBaseFont(font[ExtFontId]).GetWidthPoint(new string(chars), height)), cy = height };
    }
    internal ConverterBase.TEXTMETRIC GetTextMetric()
    {
        return (ConverterBase.TEXTMETRIC)null;
    }
    internal ConverterBase.XFORM GetWorldTransform()
    {
        return (ConverterBase.XFORM)null;
    }
    internal int GetTextAlign()
    {
        return (int)0;
    }

    internal UInt32 GetTextColor()
    {
        return (UInt32)0;
    }

    internal UInt32 GetBkColor()
    {
        return (UInt32)0;
    }
    
    internal UInt32 GetBkMode()
    {
        return (UInt32)0;
    }
    
    internal string GetTextFace()
    { return (string)null; }
    internal IntPtr GetMetaDC()
    {
        return IntPtr.Zero;
    }

    internal bool PushState()
    {
        return (bool)true;
    }

    internal bool PopState()
    {
        return (bool)true;
    }

    internal UInt32 TableCheckSum(byte[] pData, int off, int count)
    { return (UInt32)0; }

    private int FixLong(int val)
    {
        return (int)0;
    }
    private UInt32 FixLong(UInt32 val)
    { return (UInt32)0; }

    private Int16 FixShort(Int16 val)
    { return (Int16)0; }

    private UInt16 FixShort(UInt16 val)
    { return (UInt16)0; }
    private UInt16 GetGlyphIndex(IntPtr hDC, UInt16 chr)
    { return (UInt16)0; }

    private string GetDate(string InDate, bool GetPdfDate)
    { return (string)null; }
    internal byte[] GetColorProfileBin()
    { return (byte[])null; }

    private string GetColorProfile()
    { return (string)null; }

    private int GetRealDpi()
    { return (int)0; }

    private bool GetRealDpiMeta()
    { return (bool)true; }

    internal bool DpiEnhMetafileProc(EmfPlusRecordType type, int flags, int DataSize, IntPtr pData, PlayRecordCallback callback)
    {
        return true;
    }

    internal void DispMetaRecType(EmfPlusRecordType id, bool WriteToPdf)
    {
    }

    public bool WriteComment(params object[] msg)
    { return (bool)true; }

    public bool DbPrintf(params object[] msg)
    { return (bool)true; }

    public bool OurPrintf(params object[] msg)
    { return (bool)true; }

    public bool LogPrintf(params object[] msg)
    { return (bool)true; }

    public static bool StcPrintf(params object[] msg)
    { return (bool)true; }
    }
}
