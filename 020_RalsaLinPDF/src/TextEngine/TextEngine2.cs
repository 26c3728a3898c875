/*
 * Declares an internal editor class, derived from EditorControlBase, whose members do no work of
 * their own. Each method returns a fixed value (true, zero, null or default), or returns at once
 * if it is void, and every out parameter is set to zero, false or null. The nested structs only
 * group fields; each starts with an int size, most end with ReturnVal, and no code here fills or
 * reads them. The methods share no state.
 */
using System;

namespace RalsaLin.PDF.TextEngine {
	internal class TextEngine2 : EditorControlBase {
		/// <summary>
		/// hMem is set to zero and zero is returned for any MemSize, so a caller that tests for a
		/// nonzero handle sees the zero result every time.
		/// </summary>
		internal nint CreateMemMap(int MemSize, out nint hMem) { hMem = default; return default; }

		/// <summary>
		/// Reports success for any handle pair, including the zero values from CreateMemMap.
		/// </summary>
		internal bool DelMemMap(nint hMem, nint pMem) { return true; }

		/// <summary>
		/// Both outputs are zero for any abs, and DrgRowColToAbs maps every row and col to 0, so a
		/// round trip from 57 gives back 0, not 57.
		/// </summary>
		internal void DrgAbsToRowCol(int abs, out int row, out int col) { row = 0; col = 0; }
		internal int DrgRowColToAbs(int row, int col) { return 0; }
		/// <summary>
		/// Returns true whatever message and parameters are passed.
		/// </summary>
		internal bool DoTsfMsg(int message, int wParam, int lParam) { return true; }

		internal void EndTsfPhrase() { }
		internal bool InitSsts() { return true; }

		/// <summary>
		/// Yields null for any pointer and length, so callers get null rather than an empty string.
		/// </summary>
		internal string PtrToStrA(nint pText, int TextLen) { return null; }
		/// <summary>
		/// Returns 0 for any text, null included, whatever DeferFirstSpace is.
		/// </summary>
		internal int InsertTsfText(string text, bool DeferFirstSpace) { return 0; }

		/// <summary>
		/// Each struct below is a value type; created with new, all its fields start at 0 or false,
		/// size included.
		/// </summary>
		internal struct StrDeselectTerText {
			internal int size;
			internal bool repaint;
			internal bool ReturnVal;
		}
		internal struct StrGetFontInfo {
			internal int size;
			internal int FontId;
			internal int TypeFaceLen;
			internal int PointSize;
			internal int styles;
			internal bool ReturnVal;
		}
		internal struct StrGetTerLine {
			internal int size;
			internal int LineNo;
			internal int ReturnVal;
		}
		internal struct StrInsertTerText {
			internal int size;
			internal int TextLen;
			internal bool repaint;
			internal bool ReturnVal;
		}
		internal struct StrSelectTerText {
			internal int size;
			internal int FirstLine;
			internal int FirstCol;
			internal int LastLine;
			internal int LastCol;
			internal bool repaint;
			internal bool ReturnVal;
		}
		internal struct StrSetTerCursorPos {
			internal int size;
			internal int line;
			internal int col;
			internal bool repaint;
			internal bool ReturnVal;
		}
		/// <summary>
		/// Shares its four int fields with StrTerRowColToAbs, so one layout holds a position both
		/// as abs and as row and col.
		/// </summary>
		internal struct StrTerAbsToRowCol {
			internal int size;
			internal int abs;
			internal int row;
			internal int col;
		}
		internal struct StrTerDeleteBlock {
			internal int size;
			internal bool repaint;
			internal bool ReturnVal;
		}
		internal struct StrTerGetCaretPos {
			internal int size;
			internal int ReturnVal;
		}
		internal struct StrTerGetCurFont {
			internal int size;
			internal int FontId;
			internal int line;
			internal int col;
		}
		internal struct StrTerGetEffectiveFont {
			internal int size;
			internal int FontId;
		}
		internal struct StrTerGetLine {
			internal int size;
			internal int LineNo;
			internal int ReturnVal;
		}
		internal struct StrTerGetLineParam {
			internal int size;
			internal int LineNo;
			internal int ParamType;
			internal int ReturnVal;
		}
		internal struct StrTerGetParam {
			internal int size;
			internal int ParamType;
			internal int ReturnVal;
		}
		internal struct StrTerGetReadOnly {
			internal int size;
			internal bool ReturnVal;
		}
		internal struct StrTerInsertText {
			internal int size;
			internal int TextLen;
			internal int FontId;
			internal int ParaId;
			internal bool repaint;
			internal bool ReturnVal;
		}
		internal struct StrTerLocateStyleChar {
			internal int size;
			internal int style;
			internal bool present;
			internal int line;
			internal int col;
			internal bool forward;
			internal bool ReturnVal;
		}
		internal struct StrTerPixToTextPos {
			internal int size;
			internal int RelativeTo;
			internal int x;
			internal int y;
			internal int line;
			internal int col;
		}
		internal struct StrTerRowColToAbs {
			internal int size;
			internal int abs;
			internal int row;
			internal int col;
		}
		internal struct StrTerSearchReplace {
			internal int size;
			internal int SearchLen;
			internal int ReplaceLen;
			internal int flags;
			internal int StartPos;
			internal int EndPos;
			internal int BufLen;
			internal int ReturnVal;
		}
		internal struct StrTerTextPosToPix {
			internal int size;
			internal int RelativeTo;
			internal int x;
			internal int y;
			internal int line;
			internal int col;
			internal bool ReturnVal;
		}
		/// <summary>
		/// Answers true for every msg, wParam and lParam.
		/// </summary>
		internal bool TerApi(int msg, int wParam, int lParam) { return true; }

		public void TerFireTsfEvents(bool fire) { }

		public void TerSetTsfTimeoutPeriod(int millisecs) { }

		public void TerInsertCurTsfPhrase(string text) { }

		/// <summary>
		/// Reports true even when tern1 is null.
		/// </summary>
		public bool TerTdnActivate(Tern tern1) { return true; }

		/// <summary>
		/// Leaves every ref argument unchanged, so the caller reads back the values it passed in.
		/// </summary>
		public void TerTdnMakeChanges(ref int start, ref int NumChars, string text, ref int SelStart, ref int SelNumChars) { }

		/// <summary>
		/// HaveChanges is false, text is null and every count and position is zero.
		/// </summary>
		public void TerTdnGetChanges(out bool HaveChanges, out int start, out int NumChars, out string text, out int SelStart, out int SelNumChars, out int VisibleStart, out int VisibleNumChars) {
			HaveChanges = false;
			start = 0;
			NumChars = 0;
			text = null;
			SelStart = 0;
			SelNumChars = 0;
			VisibleStart = 0;
			VisibleNumChars = 0;
		}

		public void TerTdnDoCorrection() { }

		public void TerTdnLeave() { }

		public void TerTdnMove() { }

		public void TerTdnHotKeyHappened() { }

		public void TerTdnLocationChanged() { }

		public void TerTdnEnter() { }

		internal bool TsfEndSession() { return true; }
		/// <summary>
		/// Returns 0 and leaves buf untouched for any id and BufSize.
		/// </summary>
		internal int TsfGetText(nint id, char[] buf, int BufSize) { return 0; }

		internal bool TsfNotify(nint id) { return true; }
		internal bool TsfSetLResult(nint id, int lresult) { return true; }
		/// <summary>
		/// Like TsfGetText, returns 0 without touching buf.
		/// </summary>
		internal int TsfSetText(nint id, char[] buf, int BufSize) { return 0; }

		internal bool TsfSetTextBoxCoords(nint id, int x1, int y1, int x2, int y2) { return true; }

		/// <summary>
		/// Returns true for any text, null included.
		/// </summary>
		internal bool SendTsfTextToApp(string text, bool DeferFirstSpace) { return true; }
		/// <summary>
		/// Starts as false; no method here reads or sets it.
		/// </summary>
		internal bool debug;
	}
}
