using System; 
using System.Drawing; 
using System.Security.Cryptography; 
using System.Collections.Generic; 
using System.Runtime.CompilerServices; 
using System.IO;
using System.Text;


namespace RalsaLin.PDF.TextEngine
{
	/// <summary>
	/// Reads rich-text input into the document model: the script (lines, one a paragraph, of text
	/// pieces, each with a font of fonts). RtfRead and the members it runs (characters, control words,
	/// groups, the font table, text and fonts of the pieces) read for real; the other members return a
	/// fixed result: bool methods true, int methods 0, strings, byte arrays and expressions null, out
	/// parameters zero, null or PaperKind.Custom.
	/// </summary>
	class RtfReader : ConverterBase{

		internal readonly List<RtfPdfConverter.ClsLinePtr> lines = new List<RtfPdfConverter.ClsLinePtr>();
		internal readonly List<RtfPdfConverter.StrFont> fonts = new List<RtfPdfConverter.StrFont>();

		/// <summary>
		/// NoInlining keeps each method a separate call that the JIT cannot fold into its caller,
		/// so replacing a body changes what callers get without changing the call sites. RtfCmp
		/// always returns 0 whatever x and y are, including null or empty strings. A caller that
		/// treats 0 as a match will therefore find every pair of names equal, and a search driven
		/// by it will stop at the first entry it tries.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int RtfCmp(string x, string y){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::InsertRtfBuf
		// Purpose:    Insert RTF file at specified insertion point.
		// Parameters: buff   - output window to insert text
		//             BufLen - size of buffer
		//             line   - insertion line
		//             col    - insertion column
		//             repaint - repaint screen after insert
		// Returns:    FALSE iff error 
		// Notes:      Returns FALSE on error and copies the error message into 
		//               the output window.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool InsertRtfBuf(string buf, int BufLen, int line, int col, bool repaint){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::CheckForRowUndo
		// Purpose:    Determine if RTF data is a row insertion, if so, determine
		//             where to begin undo.
		// Parameters: None
		// Returns:    FALSE iff error (memory full)
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool CheckForRowUndo(int RtfReadMode, out int UndoBegPos, out int UndoEndCell, string buf){UndoBegPos=0;UndoEndCell=0;return true;} 

		/***************************************************************************/
		// Name:            ClsTer::SaveUndoRows
		// Purpose:         Save a copy of the row(s) into the undo pool.
		// Parameters:      None
		// Returns:         TRUE iff success
		// Notes:           The group undo ID is used track the row being 
		//                   restored.
		//                  Assumes script paragraph.
		//                  If col is directly before a shift cell, then 
		//                  set UndoScriptPair to the child row.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SaveUndoRows(int UndoBegRow, int UndoBegCol, int UndoEndCell, int GrpUndoRef){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::RtfRead
		// Purpose:   Read an RTF file
		// Parameters: 		input - TRUE/FALSE reading from a file or memory.
		//							InFile- file to read
		//							StrBuf - memory to read from
		//              BufLen - number of bytes in StrBuf (if reading from string)
		//
		// Returns:   FALSE - iff error
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool RtfRead(int input, string InFile, string StrBuf, int BufLen){
			var rtf = new RtfPdfConverter.RtfDocument();
			string data;
			try { data = input != 0 ? File.ReadAllText(InFile, Encoding.GetEncoding(1252)) : StrBuf.Substring(0, Math.Min(BufLen, StrBuf.Length)); }
			catch (Exception e) when (e is IOException || e is UnauthorizedAccessException) { return false; }   // a file that can't be read
			rtf.buf = data.ToCharArray(); rtf.BufLen = rtf.buf.Length;
			rtf.font = new RtfPdfConverter.StrRtfFont[0];
			rtf.group = new RtfPdfConverter.StrRtfGroup[16];
			rtf.group[0].rtf = rtf; rtf.group[0].PointSize2 = 24;
			rtf.OutBuf = "";
			lines.Add(new RtfPdfConverter.ClsLinePtr());
			while (GetRtfWord(rtf)) {
				if (rtf.GroupBegin) { SendRtfText(rtf); InitRtfGroup(rtf, rtf.GroupLevel + 1); }
				else if (rtf.GroupEnd) { SendRtfText(rtf); ExitRtfGroup(rtf, rtf.GroupLevel); if (--rtf.GroupLevel < 0) break; }
				else if (rtf.IsControlWord) { if (ProcessRtfControl(rtf) < 0) return false; }
				else rtf.OutBuf += rtf.CurChar;
			}
			SendRtfText(rtf);
			return true;
		} 

		/***************************************************************************/
		// Name:		ClsTer::CopyToOutBuf
		// Purpose:	Write an RTF control to output buffer
		// Parameters: rtf - RTF object 
		// Returns:   TRUE iff function worked
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool CopyToOutBuf(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::MergeRtfLinePieces
		// Purpose:   Merge together script text into single runs.
		// Parameters:
		//            FirstLine - first line in range
		//            LastLine - last line in range
		// Returns:   TRUE iff all's well
		// Notes:     See STF_MSGYIELD.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool MergeRtfLinePieces(int FirstLine, int LastLine){return true;} 


		/***************************************************************************/
		// Name:       ClsTer::HideHiddenParaMarkers
		// Purpose:    Hide any paras that are marked hidden, and have text
		// Parameters: None
		// Returns:    True iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool HideHiddenParaMarkers(){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ImportRtfData
		// Purpose:    Import RTF text
		// Parameters: 
		//             action    - DO_TEXT, DO_TAB, DO_BREAK, DO_PICT, DO_PICTDONE, STARTGROUP.
		//             CurGroup  - ptr to StrRtfGroup structure.
		//             data      - global data
		// Returns:    TRUE iff success, FALSE iff error 
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ImportRtfData(int action, ref RtfPdfConverter.StrRtfGroup CurGroup, object data, RtfPdfConverter.StrRtfPict pic, RtfPdfConverter.StrRtfObject obj){return true;} 	

		/***************************************************************************/
		// Name:       ClsTer::DeleteRtfRow
		// Purpose:    Delete the row that's pending for deletion, if any
		// Parameters: rtf - RTF object
		//             row - row number
		// Returns:    FALSE iff error (but not if no row is to be deleted)
		// Notes:      If there's a pending word in the paragraph, it's probably
		//              bookmark text, so this stays in the first cell of the row.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool DeleteRtfRow(RtfPdfConverter.RtfDocument rtf, int row){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ProcessRtfControl
		// Purpose:    Process the RTF control string
		// Parameters: rtf  - RTF object
		// Returns:    0 iff success, <0 otherwise
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ProcessRtfControl(RtfPdfConverter.RtfDocument rtf){
			ref RtfPdfConverter.StrRtfGroup group = ref rtf.group[rtf.GroupLevel];
			bool on = rtf.param != "0";
			switch (rtf.CurWord) {
				case "fonttbl": return ReadRtfFontTable(rtf);
				case "colortbl": case "stylesheet": case "info": case "*": case "pict": case "object": case "header": case "footer":
				case "headerl": case "headerr": case "headerf": case "footerl": case "footerr": case "footerf": case "listtable": case "listoverridetable":
					return SkipRtfGroup(rtf);
				case "deff": group.DefFont = rtf.IntParam; break;
				case "par": case "line": case "sect": case "page":
					SendRtfText(rtf); lines.Add(new RtfPdfConverter.ClsLinePtr()); break;
				case "tab": rtf.OutBuf += ' '; break;
				case "emdash": rtf.OutBuf += '\u2014'; break;
				case "endash": rtf.OutBuf += '\u2013'; break;
				case "bullet": rtf.OutBuf += '\u2022'; break;
				case "lquote": rtf.OutBuf += '\u2018'; break;
				case "rquote": rtf.OutBuf += '\u2019'; break;
				case "ldblquote": rtf.OutBuf += '\u201C'; break;
				case "rdblquote": rtf.OutBuf += '\u201D'; break;
				case "_": rtf.OutBuf += '-'; break;
				case "u": return DoRtfUnicodeChar(rtf, rtf.GroupLevel) ? 0 : -1;
				default:
					// A change of font or style ends the text read so far, which keeps the former one.
					SendRtfText(rtf);
					switch (rtf.CurWord) {
						case "f":
							group.TypeFace = null;
							for (int i = 0; i < rtf.TotalRtfFonts; i++) if (rtf.font[i].FontId == rtf.IntParam) group.TypeFace = rtf.font[i].name;
							break;
						case "fs": group.PointSize2 = rtf.IntParam; break;
						case "b": group.style = on ? group.style | (int)FontStyle.Bold : group.style & ~(int)FontStyle.Bold; break;
						case "i": group.style = on ? group.style | (int)FontStyle.Italic : group.style & ~(int)FontStyle.Italic; break;
						case "ul": group.style = on ? group.style | (int)FontStyle.Underline : group.style & ~(int)FontStyle.Underline; break;
						case "ulnone": group.style &= ~(int)FontStyle.Underline; break;
						case "plain": group.style = 0; group.PointSize2 = 24; group.TypeFace = null; break;
					}
					break;
			}
			return 0;
		} 
		/***************************************************************************/
		// Name:       ClsTer::ImportRtfTextLine
		// Purpose:    Import line(s) of RTF text into script text as a line piece.
		// Parameters: group  - run info
		//             text   - text into script, or NULL if DoTAB.
		// Returns:    FALSE iff memory is full
		// Notes:      Text is assumed to be converted from RTF to its unicode 
		//              equivalent.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ImportRtfTextLine(ref RtfPdfConverter.StrRtfGroup group, string text){
			var line = lines[lines.Count - 1];
			line.text.Add(text);
			line.font.Add(GetRtfFontId(group.rtf, ref group));
			return true;
		} 

		/***************************************************************************/
		// Name:         ClsTer::GetRtfFontId
		// Purpose:      Get new font ID for the specified group.
		// Parameters:   rtf   - RTF object
		//               group - run data
		// Returns:      Font ID
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int GetRtfFontId(RtfPdfConverter.RtfDocument rtf, ref RtfPdfConverter.StrRtfGroup group){
			string face = group.TypeFace;
			if (face == null) for (int i = 0; i < rtf.TotalRtfFonts; i++) if (rtf.font[i].FontId == group.DefFont) face = rtf.font[i].name;
			var font = new RtfPdfConverter.StrFont { TypeFace = face ?? "", TwipsSize = group.PointSize2 * 10, style = group.style };
			int id = fonts.IndexOf(font);
			if (id < 0) { fonts.Add(font); id = fonts.Count - 1; }
			return id;
		} 

		/***************************************************************************/
		// Name:       ClsTer::ImportRtfPicture
		// Purpose:    Create a picture frame for the embedded picture, and
		//             insert it into the script text stream.
		// Parameters: group - info about this run
		//             pict  - buffer of image data
		// Returns:    TRUE iff no error
		// Notes:      Ignores TextWrap flag for now = should probably set style to
		//              left, right or inline instead of using a frame.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ImportRtfPicture(ref RtfPdfConverter.StrRtfGroup group, RtfPdfConverter.StrRtfPict pic){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::DeletedPrevHdrFtr
		// Parameters: LFlag - lFooter or RFooter
		// Returns:    FALSE iff none
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool DeletedPrevHdrFtr(RtfPdfConverter.RtfDocument rtf, int lflag){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::DeletePrevPict
		// Purpose:    Delete any picture in the script at the current line/col.
		// Parameters: None
		// Returns:    FALSE iff memory is full
		// Notes:      Assumes that script text will immediately follow the picture.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool DeletePrevPict(RtfPdfConverter.RtfDocument rtf){return true;} 
		/***************************************************************************/
		// Name:      ClsTer::BeginRtfCommentedText
		// Purpose:   Save line, col where comment begins.
		// Parameters: rtf - RTF object
		// Returns:   TRUE always
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool BeginRtfCommentedText(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::EndRtfCommentedText
		// Purpose:   Insert commented text into script and set RTF ref
		// Parameters: rtf - RTF object
		// Returns:   TRUE always
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool EndRtfCommentedText(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::GetRtfCommentInfo
		// Purpose:   Insert info into the script about some text marked as some 
		//                 type of comment.
		// Parameters: rtf - RTF object
		// Returns:   0 iff no error
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool GetRtfCommentInfo(RtfPdfConverter.RtfDocument rtf, int type){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfEquation
		// Purpose:    Read an embedded MathType/Word equation object into the 
		//               current script buffer.
		// Parameters: rtf - RTF object
		// Returns:    0 iff OK, positive iff unrecognized equation, <0 iff memory 
		//             error
		// Notes:      Leaves the control word pending upon exit.
		//             Reads the next 32 bytes looking for EPS file.  No EPS file may
		//              cause an error on picture creation.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfEquation(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::AddMathExp
		// Purpose:    Create a math expression for RTF embedded equations
		// Parameters: rtf  - rtf object
		//             type - PICTEMF, PICTWMF, OBJEMB(OLE)
		// Returns:    new expression object or NULL if memory error
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal RtfPdfConverter.ClsExp AddMathExp(RtfPdfConverter.RtfDocument rtf, int type){return null;} 

		/***************************************************************************/
		// Name:     ClsTer::ReadRtfInfo
		// Purpose:  Read info into internal function structure
		// Parameters: rtf - RTF object 
		// Returns:  Number of lines in file
		// Notes:    See TEDIT source code .RD
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfInfo(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfUserProps
		// Purpose:    Read User props from RTF file
		// Parameters: rtf - object being read
		// Returns:    0
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfUserProps(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:            ClsTer::ReadRtfReviewers
		// Purpose:         Read reviewer data from header.
		// Parameters:      None
		// Returns:         TRUE iff success.
		// Notes:           This call may change RtfToUnicode as some may users
		//                   be multi-byte.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ReadRtfReviewers(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::RtfTextToUnicode
		// Purpose:   Translate ANSI text to unicode or DBCS text
		// Parameters: rtf    - RTF object
		//							text   - original ANSI text
		//							UniText - where to put the unicode text
		//              pGroup - RTF properties
		// Returns:   TRUE if text is unicode, FALSE if not
		// Notes:     All we actually do is call ClsEdoc::TranslateMBtext
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool RtfTextToUnicode(RtfPdfConverter.RtfDocument rtf, string text, out string UniText,ref RtfPdfConverter.StrRtfGroup pGroup){ UniText = null;return true;} 
		/***************************************************************************/
		// Name:     ClsTer::ApplyRtfTagId
		// Purpose:  Read user tags from RTF input
		// Parameters: rtf - RTF object 
		//             InsLine - first line to insert text.
		// Returns:  TRUE iff no error
		// Notes:    See TEDIT source code .RD
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ApplyRtfTagId(RtfPdfConverter.RtfDocument rtf, int InsLine){return true;} 
		/***************************************************************************/
		// Name:     ClsTer::SetRtfParaFID
		// Purpose:  Set the paragraph FID for the specified RTF paragraph.
		// Parameters: pGroup - group
		//             line   - line since FIDs are never null in the file
		// Returns:  Para id
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfParaFID(int line, ref RtfPdfConverter.StrRtfGroup group){return true;} 
		/***************************************************************************/
		// Name:     ClsTer::SetRtfParaId
		// Purpose:  Set the paragraph ID for the specified RTF paragraph.
		// Parameters: pGroup - group
		//             line   - line being read
		// Returns:  Para id
		// Notes:    If a match is not found for a numbering paragraph with nesting,
		//              an extra paragraph is created to hold the outer numbers.
		//              This is done for lazy users who use nested numbering 
		//              but don't use ranges.
		//             Numbering paragraphs are always considered unique.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int SetRtfParaId(int line, ref RtfPdfConverter.StrRtfGroup group){return 0;} 
		/***************************************************************************/
		// Name:     IsSameRtfParaFrame
		// Purpose:  Determine if two frames are the same - do comparisons based
		//               on RTF file data.
		// Parameters: frame1, frame2  - frame info
		// Returns:  TRUE iff same
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		bool IsSameRtfParaFrame(RtfPdfConverter.StrRtfParaFrameInfo frame1, RtfPdfConverter.StrRtfParaFrameInfo frame2){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfSectPaperSize
		// Purpose:    Handle setting paper size
		// Parameters: None
		// Returns:    FALSE iff none
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfSectPaperSize(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfDocPaperSize
		// Purpose:    Handle setting paper size
		// Parameters: None
		// Returns:    FALSE iff none
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfDocPaperSize(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::SetRtfPaperSize
		// Purpose:   Set paper size
		// Parameters: 		rtf - RTF object
		//             Width, Height, - sizes in twips (depending on mode) 
		//							PprKind - where to get paper type
		// Returns:   FALSE iff unknown paper size
		// Notes:     For units other than WUTWIPS, this is VERY inexact...
		//								resulting in rounding errors as much as 2 in wwhen
		//								converted back.  Be careful, but this is only used
		//								in RTF as it's saved internally as twips.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfPaperSize(RtfPdfConverter.RtfDocument rtf, int width, int height, out System.Drawing.Printing.PaperKind PprKind){PprKind = System.Drawing.Printing.PaperKind.Custom;return true;} 

		/***************************************************************************/
		// Name:      ClsTer::SetRtfFontDefault
		// Purpose:   Set the default font from a running font group
		// Parameters: rtf - rtf object
		//             group - array of groups
		//									CurGroup - current StrRtfGroup
		//									FirstFont - first font number
		//									LastFont - last font number
		// Returns:   FALSE iff memory error
		// Notes:      Uses the first font that had strRTF set.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfFontDefault(RtfPdfConverter.RtfDocument rtf, RtfPdfConverter.StrRtfGroup[] group){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::IsRtfPlainFont
		// Parameters: None
		// Returns:   TRUE iff default was initialized
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool IsRtfPlainFont(RtfPdfConverter.RtfDocument rtf,ref RtfPdfConverter.StrRtfGroup group){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfParaDefault
		// Purpose:    Set the default tab for RTF receivers
		// Parameters: 
		//             rtf - RTF object
		//       			group - array of paras
		//							CurGroup - current StrRtfGroup
		// Returns:    TRUE IFF no error
		// Notes:      If the first two words are ---, the last group will be moved
		//									to the first slot.
		//             If it's determined another default paragraph is needed,
		//              a new StrRtfGroup structure is allocated and pre-initialized.
		// 			We do an intelligent job of deciding what is actually the default
		//				paragraph - if two paragraphs are identical, but one is marked
		//				second, we'll use the first one as is.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfParaDefault(RtfPdfConverter.RtfDocument rtf, RtfPdfConverter.StrRtfGroup[] group){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::DelExistingCells
		// Purpose:    Delete any existing cells in the specified row.
		// Parameters: None
		// Returns:    TRUE iff success
		// Notes:      This function may be called because RTF has
		//              incorrectly defined cell boundaries - 
		//              because of this, any existing boundaries may as well
		//              be deleted, and new boundaries may as well be
		//              defined.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool DelExistingCells(int row){return true;} 

		/***************************************************************************/
		// Name:			ClsTer::SetRowPrefWidth
		// Purpose:		Determine desired row width from current text or next row
		// Parameters:	none
		// Returns:		TRUE - success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRowPrefWidth(RtfPdfConverter.RtfDocument rtf, int row){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::CopyRtfRow
		// Purpose:    Copy the control data into the columns
		// Parameters: rtf - current RTF object
		//             group - array of groups
		//             CurGroup - current StrRtfGroup
		// Returns:    TRUE iff success
		// Notes:      Assumes that the table header settings have been
		//             initialized and used to create cells.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool CopyRtfRow(RtfPdfConverter.RtfDocument rtf, RtfPdfConverter.StrRtfGroup[] group, int CurGroup){return true;} 

		/***************************************************************************/
		// Name:            ClsTer::MergeRtfColCells
		// Purpose:         Merge any HORZ merged cells
		// Parameters:      rtf - rtf object
		// Returns:         TRUE iff success
		// Notes:           The HORZ merged cells are pre-existing cells - we simply
		//                   point to the existing cell.  Thus, we simply extend
		//                   the cell length.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int MergeRtfColCells(RtfPdfConverter.RtfDocument rtf, int CurCell){return 0;} 

		/***************************************************************************/
		// Name:      ClsTer::SetRtfRowDefault
		// Purpose:   Set the default tab for RTF receivers
		// Parameters: 
		//             rtf - RTF object
		//             group - array of paras
		//             CurGroup - current StrRtfGroup
		// Returns:   TRUE iff no error
		// Notes:     If the first two words are ---, the last group will be moved
		//            to the first slot.
		//            If it's determined another default paragraph is needed,
		//             a new StrRtfGroup structure is allocated and pre-initialized.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfRowDefault(RtfPdfConverter.RtfDocument rtf, RtfPdfConverter.StrRtfGroup[] group, int CurGroup){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::BeginRtfTable
		// Purpose:    Start collecting information about the table.
		// Parameters: rtf       - RTF object
		//             group     - array of groups
		//             CurGroup  - current StrRtfGroup
		//
		//             ResultCode - ACTION_CONTINUE=continue processing control string,
		//                          ACTION_QUIT=quit processing string,
		//                          ACTION_RETURN=quit processing string
		// Returns:    TRUE iff text inserted.
		// Notes:      We only do a small subset of the functions _TL does.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool BeginRtfTable(RtfPdfConverter.RtfDocument rtf, RtfPdfConverter.StrRtfGroup[] group, int CurGroup, out int ResultCode){ResultCode=0;return true;} 

		/***************************************************************************/
		// Name:        ClsTer::CreateRtfCell
		// Purpose:     See if a column was specified, and if so, use it.
		// Parameters: rtf - RTF object
		//             group - array of paras
		//             CurGroup - current StrRtfGroup
		//
		// Returns:    TRUE iff text inserted.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool CreateRtfCell(RtfPdfConverter.RtfDocument rtf, RtfPdfConverter.StrRtfGroup[] group, int CurGroup){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::SendRtfSpecChar
		// Purpose:   Convert special char from DEC MCS to eite our character
		//            set.
		// Parameters: rtf  - rtf object
		//             chr  - DEC MCS character
		//             CharSet - char set we're in (CHARSET_?)
		// Returns:    TRUE iff success
		// Notes:      Normally MCS characters are printed as is.  Characters
		//              between 16 and 31 are tofus and are not printed.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SendRtfSpecChar(RtfPdfConverter.RtfDocument rtf, char chr, int CharSet){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::DoRtfUnicodeChar
		// Purpose:    Handle a unicode character
		// Parameters: rtf - RTF object
		//             CurGroup - current group
		//             UChar - character value
		// Returns:    TRUE iff success, FALSE iff failure
		// Notes:      Unicode characters can be given with a control of \u, and an
		//              actual unicode character.  The skip is also significant.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool DoRtfUnicodeChar(RtfPdfConverter.RtfDocument rtf, int CurGroup){
			rtf.OutBuf += (char)(rtf.IntParam < 0 ? rtf.IntParam + 65536 : rtf.IntParam);
			// The character that stands for it in ANSI follows: a hex one (\'hh) or a plain one.
			if (!GetRtfChar(rtf)) return true;
			if (rtf.CurChar == '\\') { if (GetRtfChar(rtf) && rtf.CurChar == '\'') { GetRtfChar(rtf); GetRtfChar(rtf); } else { PushRtfChar(rtf); PushRtfChar(rtf); } }
			else if (rtf.CurChar == '{' || rtf.CurChar == '}') PushRtfChar(rtf);
			return true;
		} 

		/***************************************************************************/
		// Name:      ClsTer::SendRtfText
		// Purpose:   Send text to destination.
		// Parameters: 		rtf - RTF object
		// Returns:		TRUE iff success FALSE iff major error.
		// Notes:        Handles WORD just in case we need some generic function
		//               to act on a generated word.
		//             Only hidden text is deleted, which is set in the RTF file.
		//              ?? NEed to intel. delete hidden text always, since if applied,
		//               it becomes hidden text anyway.  And, if you print it
		//               from another app, the text would be junk.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SendRtfText(RtfPdfConverter.RtfDocument rtf){
			if (rtf.OutBuf.Length == 0) return true;
			bool ok = ImportRtfTextLine(ref rtf.group[rtf.GroupLevel], rtf.OutBuf);
			rtf.OutBuf = "";
			return ok;
		} 

		/***************************************************************************/
		// Name:       ClsTer::GetRtfDefaultFont
		// Purpose:    Get default font for current StrRtfGroup information
		// Parameters: rtf - RTF info
		// Returns:    TRUE iff successful
		// Notes:      First, try and find default Roman font.
		//             If no default Roman font, then take the first one 
		//              defined and use it.
		//             If no fonts, then we've got no text - default skipping
		//              is considered an error and should cause a non-zero return.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool GetRtfDefaultFont(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::SkipRtfGroup
		// Purpose:    Skip the specified group
		// Parameters: rtf - rtf object
		// Returns:    Depending on group type, SKIP or LEAVE.
		// Notes:      Only called if current group is to be ignored.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int SkipRtfGroup(RtfPdfConverter.RtfDocument rtf){
			for (int depth = 0; GetRtfWord(rtf); ) {
				if (rtf.GroupBegin) depth++;
				else if (rtf.GroupEnd && depth-- == 0) { ExitRtfGroup(rtf, rtf.GroupLevel); rtf.GroupLevel--; break; }
			}
			return 0;
		} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfFontTable
		// Purpose:    Read RTF font table
		// Parameters: rtf - RTF object
		// Returns:    FALSE iff error
		// Notes:      Returns 0 if OK, and if not, an error message number.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfFontTable(RtfPdfConverter.RtfDocument rtf){
			int id = 0; string name = "";
			for (int depth = 0; GetRtfWord(rtf); ) {
				if (rtf.GroupBegin) depth++;
				else if (rtf.GroupEnd) { if (depth-- == 0) { ExitRtfGroup(rtf, rtf.GroupLevel); rtf.GroupLevel--; break; } }
				else if (rtf.IsControlWord) { if (rtf.CurWord == "f") { id = rtf.IntParam; name = ""; } }
				else if (rtf.CurChar == ';') {
					Array.Resize(ref rtf.font, rtf.TotalRtfFonts + 1);
					rtf.font[rtf.TotalRtfFonts++] = new RtfPdfConverter.StrRtfFont { InUse = true, FontId = id, name = name.Trim() };
					name = "";
				}
				else if (depth <= 1) name += rtf.CurChar;   // deeper groups (\*\panose, \*\falt) are not the name
			}
			return 0;
		} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfFormField
		// Purpose:    Read a form field, base reader 
		// Parameters: rtf - RTF object
		// Returns:    TRUE iff success, FALSE iff invalid field type
		// Notes:      Forms are comprised of information embedded in a picture.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfFormField(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:      ClsTer::ReadRtfFormField2
		// Purpose:   Read a form field, actual form field reader
		// Parameters: rtf - RTF object
		// Returns:   None
		// Notes:     Forms are a hack of WMF picture information - we read some 
		//             speciallized picture information.  Forms fields may
		//             use text to store the default text input value.
		//             Forms use bookmarks.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfFormField2(RtfPdfConverter.RtfDocument rtf, ref RtfPdfConverter.StrRtfPict pPict){return 0;} 

		/***************************************************************************/
		// Name:			ClsTer::ReadRtfProtEx
		// Purpose:		Read protection exclusion region
		// Parameters: rtf - RTF object
		// Returns:   none
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfProtEx(RtfPdfConverter.RtfDocument rtf, bool start){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfBookmark
		// Purpose:    Make a bookmark
		// Parameters: rtf - RTF object
		// Returns:    TRUE iff success
		// Notes:      Bookmark may not be unique (within the page), 
		//             thus left bookmarks for widow/orphaned paragraphs
		//             become null bookmarks with no beg or end.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfBookmark(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::MakeRtfBookmark
		// Purpose:    Read a makrk from the RTF file and create it.
		// Parameters: rtf - RTF object
		//             name - bookmark name (never NULL)
		// Returns:    TRUE iff success
		// Notes:      Bookmark may not be unique - RTF allows two bookmarks to be
		//               in the same place.
		//             But ... they weren't unique in _TL either ...
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int MakeRtfBookmark(RtfPdfConverter.RtfDocument rtf, string name){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfTag
		// Purpose:    Read tag from RTF input
		// Parameters: rtf - RTF object
		// Returns:    0
		// Notes:      Tags are used to store arbitrary data in documents in
		//						user defined strings.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfTag(RtfPdfConverter.RtfDocument rtf){return 0;} 









		/***************************************************************************/
		// Name:       ClsTer::ReadRtfField
		// Purpose:    Read a field from the RTF source string.
		// Parameters: rtf - RTF object
		// Returns:    0
		// Notes:                  
		//             R8_ == Rich Text 7.2
		//             Only bookmarks are really supported.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfField(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::StartRtfDataField
		// Purpose:    For special hyperlink data field magic.
		// Parameters: rtf - RTF object
		// Returns:    TRUE iff success, FALSE iff failed 
		// Notes:      Stuffs data ref value into field value.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool StartRtfDataField(RtfPdfConverter.RtfDocument rtf, int InstGroupLevel, int ControlGroupLevel, bool FirstWord, int UChar){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::IsValidDataFieldName
		// Purpose:    Here we attempt to match the data field name with the
		//             expected name.  If it matches, it last_piece all we
		//             need to do is set the pending work to the next
		//             character (since the name of field should be ignored).
		// Parameters: rtf - RTF organization
		// Returns:    TRUE iff OK, FALSE if not matched
		// Notes:      Expected name is currently always "IDINUM" since there
		//             is only one type of dada field currently supported,
		//             the built-in numbered link field (hyperlink).
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool IsValidDataFieldName(RtfPdfConverter.RtfDocument rtf){return true;} 
		/***************************************************************************/
		// Name:      ClsTer::FixRtfSlashes
		// Purpose:   replace slashes with backslashes
		// Parameters: 
		//							strW - in string
		// Returns:   . out string 
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		string FixRtfSlashes(string strW, out  string outW){outW=null;return null;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfLinkedPicture
		// Purpose:    Read in a linked picture
		// Parameters: rtf - RTF object
		//             PictFile - file name of picture
		// Returns:    None
		// Notes:      PictFile is relative to document source.
		//               The BURGER1 can get stuffed.  This function really
		//                mucks up the file names and paths.
		//             When MS Word encodes a path name ...
		//             strip off any quotes
		//             Turns / into \  I have no idea why MS chose this.
		//             If it contains a "//" then uses UNC
		//             if there's a %xx that's an ASCII code
		//             else use UNC.
		//
		//             the picture file could be a UBC name so we attempt
		//              to check access and if we can't read it, then we resolve
		//              the path and try again.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfLinkedPicture(RtfPdfConverter.RtfDocument rtf, string PictFile){return 0;} 

		/***************************************************************************/
		// Name:      ClsTer::ResolveLinkFileName
		// Purpose:   Encode a file name so its ready for MFC
		// Parameters: 
		//							PictFile - file name
		// Returns:   encoded file name or null if error
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal string ResolveLinkFileName(string PictFile){return null;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfColorTable
		// Purpose:    Read RTF color table
		// Parameters: rtf - RTF object
		// Returns:    FALSE iff error
		// Notes:      Colors are RGB=twips.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfColorTable(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfParaBorders
		// Purpose:    Set reader paragraph borders
		// Parameters: group - RTF information
		//							BorderType
		// Returns:    TRUE iff no error in allocating memory
		// Notes:      Assumes script paragraph when adding borders.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfParaBorders(ref RtfPdfConverter.StrRtfGroup group,int BorderType){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfSectBorders
		// Purpose:    Set reader section borders
		// Parameters: group - RTF information
		//             BorderType - type of border to set
		// Returns:    TRUE iff no error in allocating memory
		// Notes:      Assumes script paragraph when adding borders.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfSectBorders(ref RtfPdfConverter.StrRtfGroup group, int BorderType){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::GetRtfWord
		// Purpose:    Read a RTF control word from buffer
		// Parameters: rtf - RTF object
		// Returns:    TRUE iff success,  FALSE return if control text is invalid.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool GetRtfWord(RtfPdfConverter.RtfDocument rtf){
			rtf.GroupBegin = rtf.GroupEnd = rtf.IsControlWord = false;
			rtf.CurWord = rtf.param = ""; rtf.IntParam = 0;
			do { if (!GetRtfChar(rtf)) return false; } while (rtf.CurChar == '\r' || rtf.CurChar == '\n');
			if (rtf.CurChar == '{') { rtf.GroupBegin = true; return true; }
			if (rtf.CurChar == '}') { rtf.GroupEnd = true; return true; }
			if (rtf.CurChar != '\\') return true;   // a character of text
			if (!GetRtfChar(rtf)) return false;
			if (!char.IsLetter(rtf.CurChar)) {
				if (rtf.CurChar == '\'') return GetRtfHexChar(rtf);
				if (rtf.CurChar == '\\' || rtf.CurChar == '{' || rtf.CurChar == '}') return true;
				if (rtf.CurChar == '~') { rtf.CurChar = '\u00A0'; return true; }
				rtf.IsControlWord = true;
				rtf.CurWord = rtf.CurChar == '\r' || rtf.CurChar == '\n' ? "par" : rtf.CurChar.ToString();
				return true;
			}
			rtf.IsControlWord = true;
			while (char.IsLetter(rtf.CurChar)) { rtf.CurWord += rtf.CurChar; if (!GetRtfChar(rtf)) return true; }
			while (rtf.CurChar == '-' && rtf.param.Length == 0 || char.IsDigit(rtf.CurChar)) { rtf.param += rtf.CurChar; if (!GetRtfChar(rtf)) break; }
			if (rtf.CurChar != ' ' && !rtf.eof) PushRtfChar(rtf);   // a space ends the word and is not text
			int.TryParse(rtf.param, out rtf.IntParam);
			return true;
		} 
		/***************************************************************************/
		// Name:       ClsTer::GetRtfChar
		// Purpose:    Get next character from the file buffer.  This function
		//             handles reading from the cache buffer and file IO.
		// Parameters: RTF object
		// Returns:    TRUE iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool GetRtfChar(RtfPdfConverter.RtfDocument rtf){
			if (rtf.BufIndex >= rtf.BufLen) { rtf.eof = true; return false; }
			rtf.CurChar = rtf.buf[rtf.BufIndex++];
			return true;
		} 
		/***************************************************************************/
		// Name:       ClsTer::GetRtfHexChar
		// Purpose:    Get a single hex character
		// Parameters: RTF object
		// Returns:    TRUE iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool GetRtfHexChar(RtfPdfConverter.RtfDocument rtf){
			if (rtf.BufIndex + 2 > rtf.BufLen) { rtf.eof = true; return false; }
			byte b = Convert.ToByte(new string(rtf.buf, rtf.BufIndex, 2), 16);
			rtf.BufIndex += 2;
			rtf.CurChar = Encoding.GetEncoding(1252).GetString(new[] { b })[0];
			return true;
		} 
		/***************************************************************************/
		//Name:       ClsTer::PushRtfChar
		//Purpose:     Push back the most recent character so we can read it again.
		//Parameters: rtf - RTF object
		//Returns:    TRUE iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool PushRtfChar(RtfPdfConverter.RtfDocument rtf){
			if (rtf.BufIndex == 0) return false;
			rtf.BufIndex--;
			return true;
		} 

		/***************************************************************************/
		// Name:            ClsTer::XlateRtfHex
		// Purpose:         Translate binary data that's been converted to hex.
		// Parameters: 		InText - original text
		// Returns:         translated text
		// Notes:           Assumes hex data is valid.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal string XlateRtfHex(string InText){return null;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfObject
		// Purpose:    Read an embedded object into the current script buffer.
		// Parameters: rtf - RTF object
		// Returns:    0 iff OK, positive iff unrecognized equation, <0 iff memory 
		//             error
		// Notes:      Leaves the control word pending upon exit.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfObject(RtfPdfConverter.RtfDocument rtf){return 0;} 
		/***************************************************************************/
		// Name:     ClsTer::MakeRtfObject
		// Purpose:  Create an run for the object data.
		// Parameters: rtf - RTF object
		// 							data - object data
		//							ObjectType
		//							ObjectSize
		//							ObjectAspect
		//							ObjectUpdate
		// Returns:  TRUE iff success, FALSE iff error.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool MakeRtfObject(RtfPdfConverter.RtfDocument rtf, byte[] data, int ObjectType, int ObjectSize, int ObjectAspect, bool ObjectUpdate){return true;} 
		/***************************************************************************/
		// Name:      ClsTer::ReadRtfObjBytes
		// Purpose:   read the RTF bytes that makeup the embedded object.
		// Parameters: rtf - rtf object
		//             size - size of returned buffer
		//
		// Returns:   Pointer to byte buffer or NULL if not enough memory
		// Notes:     Upon return, size may be incorrect - size update happens after
		//						reading bytes.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal byte[] ReadRtfObjBytes(RtfPdfConverter.RtfDocument rtf, out int size){size=0;return null;} 
		
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfShapeProp
		// Purpose:    read the RTF bytes that makeup the embedded object.
		// Parameters: rtf - rtf object
		// Returns:    Pointer to byte buffer or NULL if not enough memory
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfShapeProp(RtfPdfConverter.RtfDocument rtf, string prop){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfShapeText
		// Purpose:    read the contents of a constructed shape.  Constructed shapes
		//               are the constructed with drawing tools in the disk file.
		// Parameters: rtf - rtf object
		// Returns:    Pointer to byte buffer or NULL if not enough memory
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfShapeText(RtfPdfConverter.RtfDocument rtf){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::ExtractRtfPict
		// Purpose:    read the RTF bytes that makeup the embedded object.
		// Parameters: rtf - rtf object
		// Returns:    Pointer to byte buffer or NULL if not enough memory
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ExtractRtfPict(RtfPdfConverter.RtfDocument rtf){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfShapeParam
		// Purpose:    read the contents of a constructed shape.
		// Parameters: rtf - rtf object
		// Returns:    0, or -1 if not found
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfShapeParam(RtfPdfConverter.RtfDocument rtf, out string str){str=null;return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfShpGrp
		// Purpose:    Read in the shape group information
		// Parameters: rtf - RTF object
		// Returns:    TRUE iff success
		// Notes:      Becausen groups can be nested, we need to keep
		//             rtf.ShapeGroup array and rtf.ShapeGroupCount
		//             so we can track nesting.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfShpGrp(RtfPdfConverter.RtfDocument rtf){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::OnShapeGroupEnd
		// Purpose:    Hand the shape group end
		// Parameters: rtf - RTF object
		// Returns:    TRUE iff success.
		// Notes:      May call recursively.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool OnShapeGroupEnd(RtfPdfConverter.RtfDocument rtf, int InstGroup, ref RtfPdfConverter.StrShpGrp ParentShpGrp, bool InNestedGroup){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfShape
		// Purpose:    Read in shape and its contents.
		// Parameters: rtf - rtf object
		// Returns:    0 or < 0 if file error
		// Notes:      sp set defines a shape.
		//             sn start shape property
		//             sv start shape value
		//
		// These shapes are different than EMBEDded objects.
		//  Embedded gobjects are placed in the file as native data and
		//  are interpreted by the MS interpreter.  These shapes originate
		//  from the generated drawings MS Word software creates.
		//  Very little info was available on these so almost all of
		//  this routine is based on observation.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfShape(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::IsRtfTextTypeShape
		// Purpose:    Determine if the shape can contain text.
		// Parameters: rtf   - RTF object
		//             ShapeType - shape type
		// Returns:    TRUE iff can contain text
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool IsRtfTextTypeShape(RtfPdfConverter.RtfDocument rtf, int ShapeType){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::OnShapeEnd
		// Purpose:    Hand the end of shape.
		// Parameters: 
		//						 rtf - rtf object
		//						 InstGroup- instruction group
		//						 BeforeShapeText - called before shape text was read.
		// Returns:    TRUE always (for now)
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool OnShapeEnd(RtfPdfConverter.RtfDocument rtf, int InstGroup, bool BeforeShapeText){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ApplyPictureBrightnessContrast
		// Purpose:    Update a picture with brightness/contrast
		// Parameters: 
		//						 pict 			- 		index of picture
		//						 bright 		- 		brightness level 0..100
		//						 contrast 	- 		contrast level 0..1000
		// Returns:    TRUE iff no error.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ApplyPictureBrightnessContrast(int pict, int bright, int contrast){return true;} 
		/***************************************************************************/
		// Name:    ClsTer::GetRtfInsertionLine
		// Purpose: Insert a blank line for object placement.
		// Parameters: rtf - rtf object
		// Returns: line where insertion will take place.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int GetRtfInsertionLine(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:      ClsTer::InitRtfGroup
		// Parameters: None
		// Returns:   TRUE iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool InitRtfGroup(RtfPdfConverter.RtfDocument rtf, int RtfGroup){
			// A new group starts with the formatting of the one around it.
			if (RtfGroup >= rtf.group.Length) Array.Resize(ref rtf.group, rtf.group.Length * 2);
			rtf.group[RtfGroup] = rtf.group[RtfGroup - 1];
			rtf.GroupLevel = RtfGroup;
			return true;
		} 

		/***************************************************************************/
		// Name:       ClsTer::ExitRtfGroup
		// Purpose:    Exit the group
		// Parameters: rtf - rtf object
		//             CurGroup - group to exit
		// Returns:    None
		// Notes:      Does nothing for now, but minimizes coding when called
		//              from different places.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ExitRtfGroup(RtfPdfConverter.RtfDocument rtf, int CurGroup){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::GetRtfGroup
		// Purpose:    Get the current RTF StrRtfGroup object
		// Parameters: rtf - RTF object
		// Returns:    structure pointer
		// Notes:      Sets rtf.CurGroup and initializes rtf.RtfGroup[CurGroup].
		//             If a new StrRtfGroup is needed, then the FID is copied from
		//              the current one.
		//             Initializes following member variables:
		//               CurOf, fJustify, fNumber, FontNum
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal RtfPdfConverter.StrRtfGroup GetRtfGroup(RtfPdfConverter.RtfDocument rtf){return default(RtfPdfConverter.StrRtfGroup);} 

		/***************************************************************************/
		// Name:       ClsTer::GetRtfGroup
		// Purpose:    Get the current RTF StrRtfGroup object
		// Parameters: 	rtf - RTF object
		//							RtfGroup - StrRtfGroup number.
		// Returns:    structure pointer
		// Notes:      Sets rtf.CurGroup and initializes rtf.RtfGroup[CurGroup].
		//             If a new StrRtfGroup is needed, then the FID is copied from
		//              the current one.
		//             Initializes following member variables:
		//               CurOf, fJustify, fNumber, FontNum
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal RtfPdfConverter.StrRtfGroup GetRtfGroup(RtfPdfConverter.RtfDocument rtf, out int RtfGroup){RtfGroup=0;return default(RtfPdfConverter.StrRtfGroup);} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfTableInfo
		// Purpose:    Call back to set Rtf table header information
		// Parameters: group - RTF information
		// Returns:    TRUE iff no error in allocating memory
		// Notes:      If the group is the default, then we just save the
		//              default for this section.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfTableInfo(ref RtfPdfConverter.StrRtfGroup CurGroup){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfPicture
		// Purpose:    Read WMF/BMF picture object.
		// Parameters: Rtf - RTF object
		// Returns:    Pict ID iff success, <0 iff failure
		// Notes:      Previously added a frame ...
		//              Assumes STF_MSGRTF handler ...
		//
		// this decompression stuff is ignored until we have an actual sample to test with.
		// due to the lack of samples, decompression might not yet be operating correctly.
		//
		//\green From MSDN:
		// {\*\blipuid 0123456789ABCDEFFEDCBA9876543210}
		//      Browsers so far do not need to support this feature.
		//      The number above is just a sequence of hexidecimal digits since the hex
		//      numbers are not used by the reader - they are only used for compatibility
		//      mode.  In compatibility mode, the reader checks if the blip is compatible
		//      with previous versions of the program.  The number is used as a checksum
		//      of the actual picture contents.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfPicture(RtfPdfConverter.RtfDocument rtf, int DefWidth, int DefHeight){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfPicture2
		// Purpose:    Read WMF/BMF picture object.
		// Parameters: rtf - RTF object
		//              DefWidth, DefHeight - default image size - mostly for clip board transfers
		// Returns:    0 iff success, <0 iff failure
		// Notes:      
		//
		// bliptag is an arbitrary value - normally in the compressed data.  Since we keep our 
		//  own image checksum, it can be 1 here, even though that's only true when the
		//  file is written, not this intermediate state here.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfPicture2(RtfPdfConverter.RtfDocument rtf, int DefWidth, int DefHeight, int DefCropLeft, int DefCropRight, int DefCropTop, int DefCropBot){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::StuffRtfWord
		// Purpose:    Append a word to the image buffer where we're collecting
		//               image data.
		// Parameters: mem 	- 		buffer to stuff in to
		//						idx	-			index into buffer where to stuff data
		//						val	-			value to stuff
		// Returns:    OutIdx - next index
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int StuffRtfWord(byte[] mem, int idx, ushort val){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::StuffRtfInt
		// Purpose:    Append a dword to the image buffer where we're collecting
		//               image data.
		// Parameters: mem 	- 		buffer to stuff in to
		//						idx	-			index into buffer where to stuff data
		//						val	-			value to stuff
		// Returns:    OutIdx - next index
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int StuffRtfInt(byte[] mem, int idx, int val){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::InitGroupForStyle
		// Purpose:    Init heading/table group for a specified style
		// Parameters: rtf          - rtf object
		// Returns:    TRUE iff object was found and group was set up
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool InitGroupForStyle(RtfPdfConverter.RtfDocument rtf){return true;}
		/***************************************************************************/
		// Name:			ClsTer::TerInsertRtfFile
		// Purpose:		read a file into last_piece
		// Parameters:	
		//								FileName 						- 			file name
		//								line	-							line to insert file at
		//								col	-								column to insert file at
		//								repaint	-			repaint control
		// Returns:		FALSE iff we had an error
		// Notes:		Append line and column where buffer starts
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		public bool TerInsertRtfFile(string FileName, int line, int col, bool repaint){return RtfRead(1, FileName, null, 0);} 

		/***************************************************************************/
		// Name:       ClsTer::SetRtfLineOrient
		// Purpose:    Set line orientation flip if necessary.
		// Parameters: 
		//                rtf    - rtf object
		//                FlipH  - TRUE iff horizontal flip is to occur
		//                FlipV  - TRUE iff vertical flip is to occur
		// Returns:    TRUE iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfLineOrient(RtfPdfConverter.RtfDocument rtf, bool FlipH, bool FlipV){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::SetRtfPointsOrient
		// Purpose:    Set the orientation(s) for the lines.
		// Parameters: 
		//                rtf    - rtf object
		//                FlipH  - TRUE iff horizontal flip is to occur
		//                FlipV  - TRUE iff vertical flip is to occur
		//                InstGroup - group with shape data in it
		// Returns:    TRUE iff success
		// Notes:      The flipping could also be used to rotate small amounts
		//              if need be.              
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfPointsOrient(RtfPdfConverter.RtfDocument rtf, bool FlipH, bool FlipV, int InstGroup){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::XlateRtfGroupPointX
		// Purpose:    Translate point to twips and flip if necessary.
		// Parameters: 
		//                rtf       - rtf object
		//                x         - coordinate
		//                InstGroup - instruction group to use the scale factors from.
		// Returns:    0 iff success - set error message on false if < 0.
		// Notes:      Due to the airing of measurements, we need to massage 
		//              the lines a bit.
		// Caller:
		//               CDHDRR
		//
		//    -------------------+------------
		//    |         twips    |           |
		//    |                  |           | relative top
		//    |    rel width     |           |
		//   -----------------------
		//    |              relative left
		// The input geometry is mostly relative, but some absolute components
		//  remain.  In geometries that specify relative left and top measurements
		//  the 'left' and 'top' information will not always represent the upper
		//  left corner of the shape.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int XlateRtfGroupPointX(RtfPdfConverter.RtfDocument rtf, int x, bool flip, int InstGroup, int RelLeft, int RelWidth){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::XlateRtfGroupPointY
		// Purpose:    Translate point to twips and flip if necessary.
		// Parameters: 
		//                rtf       - rtf object
		//                y         - coordinate
		//                InstGroup - instruction group to use the scale factors from.
		// Returns:    0 iff success - set error message on false if < 0.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int XlateRtfGroupPointY(RtfPdfConverter.RtfDocument rtf, int y, bool flip, int InstGroup, int RelTop, int RelHeight){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::FixNegativeIndents
		// Purpose:    Append pending words to a new paragraph if necessary 
		//             for WTITxt.
		// Parameters: rtf - RTF object
		// Returns:    ITP
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool FixNegativeIndents(RtfPdfConverter.RtfDocument rtf){return true;} 


		/***************************************************************************/
		// Name:      ClsTer::SetRtfTblLevel
		// Purpose:   Update new header level with current level.
		// Parameters: 
		//             rtf - RTF object
		//             CurGroup - the new level group
		//             NewLevel, PrevLevel - levels in table.
		// Returns:   TRUE iff success
		// Notes:     Normally, the call will update the info for previous
		//              level with return of TRUE, and the next paragraph will
		//              setup the next level with a call to BeginRtfTable.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfTblLevel(RtfPdfConverter.RtfDocument rtf, int CurGroup, int NewLevel, int PrevLevel){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::SaveRtfLevelInfo
		// Purpose:    Save new level information
		// Parameters: 
		//             rtf - RTF object
		//             level     - -1 if a single table is to be created
		// Returns:    None
		// Notes:      Called by RTFGetBeginRtfTable if rtf.TblLevel>rtf.CurTblLevel
		//              or SetRtfTblLevel if not the last level.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SaveRtfLevelInfo(RtfPdfConverter.RtfDocument rtf, int level){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::GetRtfLevelInfo
		// Parameters: 
		//             rtf - RTF object
		//							level     - -1 if a single table is to be created
		// Returns:   True iff group is initialized
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool GetRtfLevelInfo(RtfPdfConverter.RtfDocument rtf, int level){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfBullet
		// Purpose:    Read a bullet we could not find in the RTF information
		//             earlier.
		// Parameters: rtf - RTF object
		// Returns:    0 iff success
		// Notes:      We must insert a new paragraph number and read the RTF
		//              information.  We then have to remove the RTF property.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfBullet(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:    RtfHdrFtrExists
		// Purpose: Determine if a header or footer has already been defined
		//              for this section.
		// Parameters: sect - section #
		// Returns: TRUE if there's already a header/footer
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool RtfHdrFtrExists(int sect){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::InitGroupFromStyle
		// Purpose:    Init the group from the specified control style.
		// Parameters: Id  - 
		//             type       - INITAP_StrRtfGroup, INITAR_TAB_StrRtfGroup, INITAR_DS_StrRtfGroup,
		//                             INITAR_TAB_HDG_StrRtfGroup
		//             initialize - Initialize the values to defaults.
		// Returns:    TRUE always
		// Notes:      These user defined styles have a control word of the form
		//              \s for some integer value that can also be used as a 
		//              base StrRtfGroup.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool InitGroupFromStyle(RtfPdfConverter.RtfDocument rtf, int id, int type, bool initialize){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::BuildRtfAnimSeq
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool BuildRtfAnimSeq(ref RtfPdfConverter.StrRtfGroup group, RtfPdfConverter.StrRtfPict pic, int pict){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::BuildRtfPictFrame
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool BuildRtfPictFrame(ref RtfPdfConverter.StrRtfGroup group, int pict){return true;} 
		
		/***************************************************************************/
		// Name:       ClsTer::BuildRtfPicture
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool BuildRtfPicture(ref RtfPdfConverter.StrRtfGroup group, RtfPdfConverter.StrRtfPict pic, int pict){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::UpdateRtfStylesheet
		// Parameters: 
		//							rtf - RTF object
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool UpdateRtfStylesheet(RtfPdfConverter.RtfDocument rtf){return true;} 

		/***************************************************************************/
		// Name:      ClsTer::FixStyleList
		// Purpose:   Fill style list method 3 and their outlines with the 
		//               default values.
		// Parameters: 
		//							rtf - RTF object
		// Returns:   TRUE iff no error.
		// Notes:      Most fields have default 0 or TRUE iff default in mentioned in
		//              MSDN documentation.
		//				This occurs when MS Word will not write out the datestream
		//				over 40 characters.
		//
		//	We currently always build outline styles for each style (so we can
		//		tell whether methods 2 or 3 are to be used and use them as
		//		needed.
		//
		// From MSDN (www.microsoft.com):
		//		The \listhybrid control word specifies that this list level uses method
		//		3 when numbering this list style (which appears to be the same as
		//		numbering this LISTLEVEL in outline form (see line for details)).
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool FixStyleList(RtfPdfConverter.RtfDocument rtf){return true;} 
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfList
		// Purpose:    Read RTF list info from the RTF file.
		// Parameters: rtf - RTF object
		// Returns:    0 iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfList(RtfPdfConverter.RtfDocument rtf){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::ReadRtfListOr
		// Purpose:    Read RTF list override into list override table
		// Parameters: rtf - RTF object
		// Returns:    0 iff success
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int ReadRtfListOr(RtfPdfConverter.RtfDocument rtf){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::RtfLsToLsOr
		// Purpose:    Find the list override for the specified list ID.
		// Parameters: 
		//             rtf - RTF object
		//             RtfLs  - RTF list ID
		// Returns:    List override or -1 iff not found.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int RtfLsToLsOr(RtfPdfConverter.RtfDocument rtf, int RtfLs){return 0;} 
		/***************************************************************************/
		// Name:       ClsTer::SetXlateLs
		// Purpose:    Build list translation table for this list override.
		// Parameters: 
		//             rtf   - RTF object
		//             RtfLs - RTF list ID
		//             lsor  - list override 
		// Returns:    TRUE/FALSE
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetXlateLs(RtfPdfConverter.RtfDocument rtf, int RtfLs, int lsor){return true;} 

		/***************************************************************************/
		// Name:       ClsTer::MakeRtfHiddenList
		// Purpose:    Create the specified outline or header list.
		// Parameters: 
		//             rtf - RTF object
		//             RtfLs - RTF list ID
		//             lsor  - list override 
		// Returns:    TRUE/FALSE
		// Notes:      Creates hidden entries in the Style list.  These will hold
		//              specialized list layout information.
		//             Since no LISTOVERRIDE entries are created, they are only 
		//              used for StyleSheet and Outline levels which don't use 
		//              LISTOVERRIDE's.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal int MakeRtfHiddenList(RtfPdfConverter.RtfDocument rtf){return 0;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfGroupText
		// Purpose:    Read a string of text from the RTF document.
		// Parameters: rtf - rtf object
		//						str	-					string of text
		// Returns:    FALSE iff unmatched bracket, FALSE otherwise           
		// Notes:      Assumes next character read is correct.
		//             ends on matched closed bracket, not after closed bracket.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ReadRtfGroupText(RtfPdfConverter.RtfDocument rtf, out string str){str=null;return true;} 

		/***************************************************************************/
		// Name:       ClsTer::ReadRtfGroupText2
		// Purpose:    Read a string of text from the RTF document.
		// Parameters: 
		//						str			- 				string of text
		//						CurGroupLevel	-			current group level
		// Parameters: rtf		-	rtf object
		// Returns:    FALSE iff unmatched bracket, FALSE otherwise           
		// Notes:      Assumes next character read is correct.
		//             ends on matched closed bracket, not after closed bracket.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool ReadRtfGroupText2(RtfPdfConverter.RtfDocument rtf, out string str, int CurGroupLevel){str=null;return true;} 
		/***************************************************************************/
		// Name:     ClsTer::SetRtfFootnote
		// Purpose:  Set the footnote attributes for the passed paragraph 
		//            and the rest of the runs in the paragraph.
		// Parameters: pGroup - group being set
		//             line   - line being set in
		// Returns:  TRUE iff success
		// Notes:    Called when the footnote specific information is read
		//            since there's a finite number of Doc sections that follow
		//            footnote information, but only reports footnote information
		//            according only one section.
		//           Assume CurGroupInOutBufSync == 0 - the footnote 
		//            information must be written when the control is
		//            being read, not when text previous text (which may
		//            not exist in the input buffer) is read/processed.
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool SetRtfFootnote(ref RtfPdfConverter.StrRtfGroup pGroup, int line){return true;} 
		/***************************************************************************/
		// Name:   ClsTer::FmtRtfFootnoteNbr
		// Purpose:  Format the footnote number 
		// Parameters: 
		//							str - 		string to format number as
		//			  				nbr - 		number
		//							NumFmt - 	fmt
		//
		// Returns:  None
		/***************************************************************************/
		[MethodImpl(MethodImplOptions.NoInlining)]
		internal bool FmtRtfFootnoteNbr(RtfPdfConverter.RtfDocument rtf, out string str, int nbr, int NumFmt){str=null;return true;} 
	} // RtfReader
} //TextEngine
