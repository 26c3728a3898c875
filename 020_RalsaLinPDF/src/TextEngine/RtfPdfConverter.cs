/*
 * Declares the nested data records used by the partial RtfPdfConverter class. Most are structs of
 * integers, colors, strings and arrays, and a few are small classes. The structs nest inside one
 * another by value: StrTableStyleItem embeds a StrPfmt, a StrCell and a StrTableRow, and
 * RtfDocument embeds a StrSect, a StrList, a StrListOr, a StrListLevel and a StrPfmt. Their array
 * and class fields are references, so a copy of an outer struct shares those objects with the
 * struct it was copied from. RtfDocument brings these records together with the input buffers,
 * counters and flags held as fields.
 */
namespace RalsaLin.PDF.TextEngine
{
    using System;
    using System.Drawing;
    using System.Drawing.Printing;
    using System.IO;
    using System.Windows.Forms;
    using System.Xml;

    public partial class RtfPdfConverter
    {
        #region StrParaFrame

        internal partial struct StrParaFrame
        {
        }

        #endregion StrParaFrame

        #region ClsDateTime

        /// <summary>
        /// A reference type, so StrPfmt.FmtTime and ClsStory.time store references to it. Copying a
        /// StrPfmt or sharing a ClsStory does not make a second ClsDateTime; every holder sees the
        /// same Value.
        /// </summary>
        internal class ClsDateTime
        {
            /// <summary>
            /// DateTime is a struct, so an instance whose Value was never assigned holds
            /// DateTime.MinValue rather than null.
            /// </summary>
            internal DateTime Value;

            internal static bool Same(ClsDateTime dt1, ClsDateTime dt2)
            {
                return true;
            }

            internal ClsDateTime Copy()
            {
                return this;
            }
        }

        #endregion ClsDateTime

        #region ClsStory

        /// <summary>
        /// Being a class, a ClsStory passed around or stored in several places is one shared
        /// object. Its int fields start at 0, its strings at null and time at null until they are
        /// assigned.
        /// </summary>
        internal class ClsStory
        {
            internal bool InUse;
            internal int type;
            internal int RtfId;
            internal int flags;
            internal string author;
            internal string AuthorInit;
            /// <summary>
            /// Holds a reference to a ClsDateTime. A new ClsStory has null here, so code that reads
            /// time.Value needs the field set first.
            /// </summary>
            internal ClsDateTime time;
            internal string text;
            internal int x;
            internal int y;
            internal int width;
            internal int height;
            internal int height2;
            internal int TextWidth;
            internal int TextHeight;
            internal int x1;
            internal int y1;
            internal int RightMargX;
            internal int page;
            internal int StyId;
            internal int FontId;
            internal int line;
            internal int col;
            internal int num;
            internal int NumPixLen;
            internal int sect;
            internal int AvailSpace;

            internal ClsStory init()
            {
                return this;
            }
        }

        #endregion ClsStory

        #region StrPfmt

        /// <summary>
        /// Assigning a StrPfmt copies every field, so changing the copy leaves the source
        /// untouched. The exception is FmtTime, a class reference that both copies point to. A
        /// default StrPfmt has every int at 0 and both Color fields equal to Color.Empty.
        /// </summary>
        internal struct StrPfmt
        {
            internal int LeftIndent;
            internal int RightIndent;
            internal int FirstIndent;
            /// <summary>
            /// These three *Twips fields sit beside LeftIndent, RightIndent and FirstIndent as
            /// separate ints. Nothing in this struct keeps the two sets in step, so updating one
            /// set leaves the other unchanged.
            /// </summary>
            internal int LeftIndentTwips;
            internal int RightIndentTwips;
            internal int FirstIndentTwips;
            internal int flags;
            internal int TabId;
            internal int BltId;
            internal int StyId;
            internal int shading;
            internal int pflags;
            internal int SpaceBefore;
            internal int SpaceAfter;
            internal int SpaceBetween;
            internal int AuxId;
            internal int Aux1Id;
            /// <summary>
            /// default(Color) equals Color.Empty, whose IsEmpty is true. Color.Empty does not
            /// compare equal to named colors such as Color.White or Color.Transparent, so an unset
            /// background can be told apart from an explicit one.
            /// </summary>
            internal Color BkColor;
            internal int BorderSpaceLeft;
            internal int BorderSpaceRight;
            internal int BorderSpaceTop;
            internal int BorderSpaceBot;
            internal int BorderWidth;
            internal int LineSpacing;
            internal int flow;
            internal Color BorderColor;
            internal int width;
            internal int height;
            internal int DivId;
            internal int FmtRev;
            /// <summary>
            /// The only reference field in StrPfmt. Copies of the struct share this ClsDateTime
            /// object instead of duplicating it.
            /// </summary>
            internal ClsDateTime FmtTime;
            internal int FmtOrigPara;
            internal int OutlineLevel;
            internal int mask;
            internal int TextVAlign;
        }

        #endregion StrPfmt

        #region StrDiv

        /// <summary>
        /// Holds only value-type fields, ints and a Color, so a copy of a StrDiv is fully
        /// independent of its source.
        /// </summary>
        internal struct StrDiv
        {
            internal int height;
            internal int parent;
            internal int level;
            internal int LeftMarg;
            internal int RightMarg;
            internal Color BkColor;
            internal int ParaFlags;
        }

        #endregion StrDiv

        #region StrBlt

        /// <summary>
        /// Char fields default to '\0' and BefText to null in a default StrBlt. Code that appends
        /// these characters or BefText to output would add a NUL character or hit a null string if
        /// they are left unset.
        /// </summary>
        internal struct StrBlt
        {
            internal bool IsBullet;
            internal int flags;
            internal int start;
            internal int level;
            internal int NumberType;
            internal int font;
            internal char BulletChar;
            internal char BefChar;
            internal char AftChar;
            internal string BefText;
            internal int ls;
            internal int lvl;
        }

        #endregion StrBlt

        #region ClsCustBlt

        /// <summary>
        /// A class, so each ClsCustBlt reference handed out is the same object, and changes through
        /// one reference are visible through all others.
        /// </summary>
        internal class ClsCustBlt
        {
            internal int unicode;
            internal string typeface;
            internal int CharSet;
            internal bool IsBullet;
            internal int TwipsSize;
            internal bool AutoSize;
            internal int FontId;
            internal ClsCustBlt init()
            {
                return this;
            }

            internal ClsCustBlt copy()
            {
                return this;
            }

            internal ClsCustBlt Copy()
            {
                return this;
            }
        }

        #endregion ClsCustBlt

        #region StrList

        /// <summary>
        /// Assigning a StrList copies the scalar fields but not the level array. Both copies index
        /// the same StrListLevel elements, so writing copy.level[i].start also changes what the
        /// original sees. In a default StrList, level is null.
        /// </summary>
        internal struct StrList
        {
            internal bool InUse;
            internal int id;
            internal int TmplId;
            internal int FontId;
            internal int LevelCount;
            internal int flags;
            internal string name;
            /// <summary>
            /// An array of structs: level[i].field = x edits the element in place. Reading level[i]
            /// into a local and changing the local leaves the array unchanged until it is stored
            /// back.
            /// </summary>
            internal StrListLevel[] level;
            internal int RtfId;
            internal string ListStyleName;
            internal string StyleName;
        }

        #endregion StrList

        #region StrListOr

        /// <summary>
        /// Like StrList, its level array is a shared reference when the struct is copied. In a
        /// default instance it is null.
        /// </summary>
        internal struct StrListOr
        {
            internal bool InUse;
            internal int ListIdx;
            internal int LevelCount;
            internal StrListLevel[] level;
            internal int RtfLs;
            internal int flags;
        }

        #endregion StrListOr

        #region StrListLevel

        /// <summary>
        /// Every field is a value type except text. Copying a StrListLevel therefore duplicates the
        /// numbers, but both copies point to the same char array.
        /// </summary>
        internal struct StrListLevel
        {
            internal int start;
            internal int NumType;
            internal int CharAft;
            internal int LeftIndent;
            internal int RightIndent;
            internal int FirstIndent;
            internal int ParaFlags;
            internal int FontStyles;
            internal int FontId;
            /// <summary>
            /// A char array rather than a string, so its contents can be changed in place. Any
            /// StrListLevel copy that shares the array sees those changes.
            /// </summary>
            internal char[] text;
            internal int flags;
            internal int MinIndent;
            internal int FontStylesOff;
            internal int StyleMask;
            internal int CharMask;
            internal int TabId;
            internal int ParaMask;
            internal int ParaStyId;
        }

        #endregion StrListLevel

        #region StrDefListLevel

        /// <summary>
        /// Unlike StrListLevel, this is a class. It holds only NumType and a text array, and every
        /// reference to an instance sees the same fields.
        /// </summary>
        internal class StrDefListLevel
        {
            internal int NumType;
            internal char[] text;
            internal StrDefListLevel init()
            {
                return this;
            }
        }

        #endregion StrDefListLevel

        #region StrTableStyleItem

        /// <summary>
        /// Embeds StrFont, StrPfmt, StrCell and StrTableRow by value, which makes each item a large
        /// struct. Copying it copies all the nested scalars. The arrays inside TblCell and TblRow,
        /// and TblPara.FmtTime, stay shared with the source.
        /// </summary>
        internal struct StrTableStyleItem
        {
            internal bool InUse;
            internal int CharMask;
            internal int ParaMask;
            internal int CellMask;
            internal int RowMask;
            internal int StyleMask;
            internal StrFont TblFont;
            internal int RtfLs;
            internal int lvl;
            /// <summary>
            /// A full StrPfmt copy per item. Editing TblPara through a StrTableStyleItem read from
            /// an array into a local has no effect on the array element.
            /// </summary>
            internal StrPfmt TblPara;
            internal int clwWidth;
            internal int clftsWidth;
            /// <summary>
            /// TblCell and TblRow carry BorderWidth and BorderColor arrays. A copied style item
            /// reuses those arrays, so writing into one item's border arrays also changes the
            /// copies made from it.
            /// </summary>
            internal StrCell TblCell;
            internal StrTableRow TblRow;
        }

        #endregion StrTableStyleItem

        #region StrTableStyle

        /// <summary>
        /// The item array is shared between copies of a StrTableStyle. It is null in a default
        /// instance, so indexing item needs the array assigned first.
        /// </summary>
        internal struct StrTableStyle
        {
            internal string id;
            internal string name;
            internal string based;
            internal int BasedOn;
            internal int NextId;
            internal StrTableStyleItem[] item;
        }

        #endregion StrTableStyle

        #region StrSect

        /// <summary>
        /// Margins, column spacing, header and footer margins, paper size and gutter are doubles
        /// here, while the column and border measures below are int arrays. Mixing them in
        /// arithmetic needs explicit conversions.
        /// </summary>
        internal struct StrSect
        {
            internal bool InUse;
            internal double LeftMargin;
            internal double RightMargin;
            internal double TopMargin;
            internal double BotMargin;
            internal int columns;
            internal double ColumnSpace;
            internal int FirstLine;
            internal int LastLine;
            internal bool IsPortrait;
            internal int flags;
            internal int LastPage;
            internal int PageNumFmt;
            /// <summary>
            /// A short, so page numbers stored here are limited to -32768 through 32767. Assigning
            /// an int from outside that range needs a cast, and in an unchecked context the value
            /// wraps.
            /// </summary>
            internal short FirstPageNo;
            internal double HdrMargin;
            internal double FtrMargin;
            internal int FirstPageBin;
            internal int bin;
            internal int border;
            /// <summary>
            /// BorderWidth, BorderSpace, ColWidth and ColSpace are arrays and are null in a default
            /// StrSect. A copy of the struct, such as RtfDocument.sect assigned to a local, shares
            /// them.
            /// </summary>
            internal int[] BorderWidth;
            internal int[] BorderSpace;
            internal int BorderOpts;
            internal Color BorderColor;
            internal int BorderType;
            /// <summary>
            /// PaperKind is an enum whose zero value is PaperKind.Custom, so a default StrSect
            /// reports Custom until PprKind is set.
            /// </summary>
            internal PaperKind PprKind;
            internal double PprWidth;
            internal double PprHeight;
            internal int flow;
            internal int LineSpace;
            internal int LineStep;
            internal int[] ColWidth;
            internal int[] ColSpace;
            internal double gutter;
        }

        #endregion StrSect

        #region StrTableRow

        /// <summary>
        /// A value type, so a row pulled from an array into a local is a separate copy. Its
        /// BorderWidth and BorderColor arrays are the exception and stay shared with the array
        /// element.
        /// </summary>
        internal struct StrTableRow
        {
            internal bool InUse;
            internal int FixWidth;
            internal int PrefWidth;
            internal int FirstCell;
            internal int LastCell;
            internal int FrmSpcBef;
            internal int height;
            internal int PrevRow;
            internal int NextRow;
            internal int indent;
            internal int TblIndType;
            internal int TblInd;
            internal int RowSpaceBefType;
            internal int RowSpaceBef;
            internal int flags;
            internal int CellMargin;
            internal int border;
            internal int[] BorderWidth;
            internal int FirstFrame;
            internal int LastFrame;
            internal int AddedIndent;
            internal int MinHeight;
            internal int CurIndent;
            internal int MinPictHeight;
            internal int PageNo;
            internal int id;
            internal int flow;
            internal int CellSpacing;
            internal int LeftPad;
            internal int RightPad;
            internal int TopPad;
            internal int BotPad;
            internal int TblPictId;
            /// <summary>
            /// Color elements of a new Color array start as Color.Empty. The array itself is null
            /// in a default StrTableRow.
            /// </summary>
            internal Color[] BorderColor;
        }

        #endregion StrTableRow

        #region StrTableAux

        /// <summary>
        /// Holds only ints and bools, so a copy is fully independent. Updating a copy changes
        /// nothing in the element it came from unless it is written back.
        /// </summary>
        internal struct StrTableAux
        {
            internal int BotRowHt;
            internal int TopRowHt;
            internal int FirstPageHt;
            internal int FirstPage;
            internal int LastPage;
            internal int flags;
            internal int FrmBegX;
            internal int FrmEndX;
            internal int RowBand;
            internal int RtfRowIndent;
            internal int height;
            internal int CurPgHeight;
            internal int PageColHeight;
            internal bool TableInFrame;
            internal int ParaFID;
            internal int PageNo;
        }

        #endregion StrTableAux

        #region StrCell

        /// <summary>
        /// Mixes value fields with two reference arrays, BorderWidth and BorderColor. Both are
        /// shared when a StrCell is copied, for example when StrTableStyleItem.TblCell is copied.
        /// </summary>
        internal struct StrCell
        {
            internal bool InUse;
            internal int row;
            internal int NextCell;
            internal int PrevCell;
            internal int x;
            internal int width;
            internal int border;
            internal int[] BorderWidth;
            internal int margin;
            internal int height;
            internal int FirstLine;
            internal int LastLine;
            internal int shading;
            internal int flags;
            internal int RowSpan;
            internal int ColSpan;
            internal Color BackColor;
            internal int FixWidth;
            internal int level;
            internal int ParentCell;
            internal Color[] BorderColor;
            internal int TextAngle;
            internal int SpaceTopUnused;
            internal int SpaceBotUnused;
            internal int LeftPad;
            internal int RightPad;
            internal int TopPad;
            internal int BotPad;
            internal int PictId;
            internal int ClPadFlags;
        }

        #endregion StrCell

        #region StrCellAux

        /// <summary>
        /// Consists only of int fields, so a copy is fully independent of its source.
        /// </summary>
        internal struct StrCellAux
        {
            internal int PrevColCell;
            internal int NextColCell;
            internal int SpanningCell;
            internal int LastSpannedCell;
            internal int height;
            internal int MinHeight;
            internal int MinHeightWithBotPad;
            internal int flags;
            internal int FirstPage;
            internal int LastPage;
            internal int FirstPageHt;
            internal int LastPageHt;
            internal int BaseHeight;
            internal int SpaceBefore;
            internal int FrameId;
            internal int TempPfmt;
            internal int TempFont;
            internal int HtmlHeight;
            internal int MinTextWidth;
            internal int LeftOlSpace;
            internal int RightOlSpace;
            internal int TopOlSpace;
            internal int BotOlSpace;
            internal int clwWidth;
            internal int clftsWidth;
            internal int XWidth;
            internal int FrameTopWidth;
            internal int FrameBotWidth;
            internal int FrameY;
        }

        #endregion StrCellAux

        #region StrTlb

        /// <summary>
        /// Holds a Control and an Image by reference. A copied StrTlb points to the same objects,
        /// and disposing either one through any copy affects every copy.
        /// </summary>
        internal struct StrTlb
        {
            internal int id;
            internal int CmdId;
            internal Control ctl;
            internal string pBalloon;
            internal int flags;
            internal int x;
            internal int y;
            internal int width;
            internal int height;
            internal int IconWidth;
            internal int IconHeight;
            internal int IconX;
            internal int IconY;
            internal Image image;
        }

        #endregion StrTlb

        #region ClsForm

        /// <summary>
        /// A class, so every reference to a ClsForm sees the same fields. Both Color fields start
        /// as Color.Empty and every string field starts as null.
        /// </summary>
        internal class ClsForm
        {
            internal string CtlClass;
            internal int style;
            internal int id;
            internal int TextType;
            internal int CheckBoxType;
            internal bool IsProtected;
            internal int MaxLen;
            internal int CheckBoxSize;
            internal string name;
            internal string InitText;
            internal int InitNum;
            internal string typeface;
            internal string family;
            internal int TwipsSize;
            internal int FontStyle;
            internal int CharSet;
            /// <summary>
            /// Color.Empty is distinct from Color.Black and Color.White, so an unset TextColor or
            /// TextBkColor can be detected with IsEmpty.
            /// </summary>
            internal Color TextColor;
            internal Color TextBkColor;
            internal int FontId;
            internal int flags;
            internal int ListCount;
            internal string ListItems;
            internal bool border;
            internal ClsForm init()
            {
                return this;
            }
        }

        #endregion ClsForm

        #region RtfDocument

        internal partial class RtfDocument
        {
            /// <summary>
            /// A FileStream holds an operating-system handle until it is disposed or closed.
            /// </summary>
            internal FileStream iFile;
            internal char[] buf;
            internal int BufLen;
            internal int BufIndex;
            /// <summary>
            /// Strings are immutable, so any change to OutBuf replaces the whole string, while buf
            /// and text are char arrays that can be changed in place. OutBufLen is a separate int,
            /// and nothing here ties it to OutBuf.Length.
            /// </summary>
            internal string OutBuf;
            internal int OutBufLen;
            internal bool OutBufHasUnicode;
            internal bool HasIncompleteAsianChar;
            internal char[] text;
            internal int TextLen;
            internal int TextIndex;
            internal char CurChar;
            internal char HdrFtrChar;
            internal char[] stack;
            internal int StackLen;
            /// <summary>
            /// CurWord is a string. The OptiCurWord and OptiLine char arrays further down are
            /// independent fields, so updating one does not update CurWord.
            /// </summary>
            internal string CurWord;
            internal bool WordHasHex;
            internal int WordLen;
            internal bool GroupBegin;
            internal bool PrevGroupBegin;
            internal bool GroupEnd;
            internal bool IsControlWord;
            internal bool IgnoreText;
            internal bool SubEntry;
            internal bool eof;
            internal bool IgnoreCrLfInControlWord;
            internal string param;
            internal int IntParam;
            internal int GroupLevel;
            internal int InstGroup;
            /// <summary>
            /// An array of StrRtfGroup values, null until assigned. GroupLevel is a separate int,
            /// and nothing here ties it to the array's length.
            /// </summary>
            internal StrRtfGroup[] group;
            internal int TotalColors;
            internal int InitialCell;
            internal int InitialParaFID;
            internal int OpenRowId;
            internal int OpenCellId;
            internal int OpenLastCellX;
            internal bool SetWidowOrphan;
            internal int TopColorGroup;
            internal string StoryIds;
            internal int StoryId;
            internal int PictWidth;
            internal int PictHeight;
            internal int flags;
            internal int flags1;
            internal int flags2;
            /// <summary>
            /// An embedded StrSect value. Copying sect into a local and changing the local's
            /// margins leaves this field unchanged. Writing into the local's BorderWidth,
            /// BorderSpace, ColWidth or ColSpace arrays still changes this field's arrays.
            /// </summary>
            internal StrSect sect;
            internal int SectColNo;
            internal int PaperWidth;
            internal int PaperHeight;
            internal bool ApplyPaperSize;
            internal int FirstLine;
            internal int FirstLineParaId;
            internal int FootnoteNo;
            internal int EndnoteNo;
            internal int InsLine;
            internal int InitSect;
            internal int InitTblCol;
            internal int InsertBefCell;
            internal int InsertAftCell;
            internal int TextBoxBefCell;
            internal int PrevCellX;
            internal int OrigPrevCellX;
            internal bool SomeTextRead;
            internal bool TableRead;
            internal bool TableTextFound;
            internal bool SuspendReading;
            internal bool PastingColumn;
            internal bool EmbedTable;
            internal bool EmptyDoc;
            internal int CurTabType;
            internal byte CurTabFlags;
            internal int FirstAnimPict;
            internal char PrevChar;
            internal int ShpGroup;
            internal int TagId;
            internal int pict;
            internal int InitFieldId;
            internal int InitStyle;
            internal int InitAuxId;
            internal int lang;
            internal string FieldName;
            internal string FieldCode;
            internal int PrevField;
            internal int TextFieldLen;
            /// <summary>
            /// An array of StrRtfTableLevel values, null until assigned. CurTblLevel is kept as a
            /// separate int.
            /// </summary>
            internal StrRtfTableLevel[] TblLevel;
            internal int CurTblLevel;
            internal bool TableInFrame;
            /// <summary>
            /// Three separate int arrays plus the TotalXlateLs2 counter. Each array is null until
            /// it is assigned.
            /// </summary>
            internal int[] XlateLs;
            internal int[] XlateLs2;
            internal int[] XlateLsOr2;
            internal int TotalXlateLs2;
            internal int DocFlow;
            internal int SectFlow;
            internal int CellFlow;
            internal int ProtExId;
            internal int PictFID;
            internal int PictFrameLine;
            internal int PictFrameCol;
            internal int FilePos;
            internal bool mac;
            internal bool EnableTracking;
            internal bool ListRead;
            internal int SectGroup;
            internal int TextBoxParaFID;
            internal int TextBoxParentFID;
            internal int TextBoxParentCellId;
            internal int TextBoxParentRowId;
            internal bool TextBoxParentInTable;
            internal int TextBoxParentItapLevel;
            internal bool InTextBox;
            internal bool FirstTbLine;
            internal int TeVersion;
            internal bool SkipSpaces;
            internal bool ExistingHdrFtr;
            /// <summary>
            /// Holds a ClsExp by reference and is null until set.
            /// </summary>
            internal ClsExp exp;
            internal int MathGroup;
            internal bool InXml;
            internal int TextLine;
            /// <summary>
            /// XmlTextReader keeps its underlying stream open until it is closed or disposed.
            /// </summary>
            internal XmlTextReader Reader;
            internal string NameSpace;
            internal int NameSpaceLen;
            internal int XmFlags;
            internal int XmFile;
            internal string file;
            internal int InputType;
            internal string TypeFace;
            internal string TypeFaceDB;
            internal string TypeFaceHi;
            internal string TypeFaceCs;
            /// <summary>
            /// StrRtfFont, StrXmlStyle, StrXmlRels and StrXmlShapeId arrays, each with its own
            /// Total and Max int fields. Each array starts as null.
            /// </summary>
            internal StrRtfFont[] font;
            internal int TotalRtfFonts;
            internal int MaxRtfFonts;
            internal StrXmlStyle[] style;
            internal int TotalXmlStyles;
            internal int MaxXmlStyles;
            internal StrXmlRels[] rels;
            internal int TotalXmlRels;
            internal int MaxXmlRels;
            internal StrXmlShapeId[] shape;
            internal int TotalXmlShapeIds;
            internal int MaxXmlShapeIds;
            internal int FieldCount;
            internal bool InFieldResult;
            internal int FieldId;
            internal bool FieldResultTextFound;
            internal bool FieldInstTextFound;
            internal bool FieldLocked;
            /// <summary>
            /// RtfList and RtfListOr are embedded struct values. Their level arrays are references,
            /// so assigning one of them from a stored list shares that list's level array.
            /// </summary>
            internal StrList RtfList;
            internal StrListOr RtfListOr;
            /// <summary>
            /// A separate StrListLevel value, not a reference into RtfList.level or
            /// RtfListOr.level. Changes made through pListLevel reach those arrays only if the
            /// value is assigned back, although its text array can still be shared.
            /// </summary>
            internal StrListLevel pListLevel;
            internal int CurListLevel;
            internal bool TagMsgDisplayed;
            internal StrRtfPict RtfPict;
            internal int OcxPictId;
            internal string OcxName;
            internal string OcxCaption;
            internal string XmlInFile;
            internal StrXmlFont MajorFont;
            internal StrXmlFont MinorFont;
            internal int CurTblStyle;
            internal int CurTblStyleItem;
            internal bool InTableDef;
            internal int DocDefaultGroup;
            /// <summary>
            /// A byte array held by reference. Assigning it to another field or local shares the
            /// same bytes rather than copying them.
            /// </summary>
            internal byte[] XmlBuf;
            internal string SkipNode;
            internal int SkipNodeStack;
            internal string InnerFile;
            internal string RelFile;
            internal int ThemeClrIdx;
            /// <summary>
            /// The XmlFile, AltChunk and XmlNote arrays each pair with Total and Max counters, and
            /// each array starts as null.
            /// </summary>
            internal StrXmlFile[] XmlFile;
            internal int TotalXmlFiles;
            internal int MaxXmlFiles;
            internal StrAltChunk[] AltChunk;
            internal int TotalAltChunks;
            internal int MaxAltChunks;
            internal StrXmlNote[] XmlNote;
            internal int TotalXmlNotes;
            internal int MaxXmlNotes;
            internal int TotalXmlFootNotes;
            internal bool IgnoreFrames;
            /// <summary>
            /// An embedded StrPfmt. Reading it into a local makes an independent copy apart from
            /// its FmtTime reference.
            /// </summary>
            internal StrPfmt DocParaProps;
            internal int DocParaMask;
            internal char[] OptiCurWord;
            internal char[] OptiLine;

            internal void InitArray()
            {
            }
        }

        #endregion RtfDocument
    }
}
