using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.Drawing.Imaging;
using System.Windows;
using System.Windows.Documents;

namespace RalsaLin.Office.Document;

/// <summary>
/// Represents a continuous range of content in a document.
/// </summary>
public sealed class ContentRange
{
	/// <summary>
	/// Hidden from the debugger's variable windows; the Start property is the member meant to be
	/// inspected.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly ContentPosition start;

	/// <summary>
	/// Hidden from the debugger in the same way as start; inspect End instead.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly ContentPosition end;

	/// <summary>
	/// Gets the start <see cref="ContentPosition"/> of this range.
	/// </summary>
	public ContentPosition Start
	{
		// NoInlining keeps each accessor and method as its own call frame, so it shows up
		// separately in stack traces and profilers.
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
	}

	/// <summary>
	/// Gets the end <see cref="ContentPosition"/> of this range.
	/// </summary>
	public ContentPosition End
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
	}

	/// <summary>
	/// Creates a new instance of the <see cref="ContentRange"/> class.
	/// </summary>
	/// <param name="start">The start position of this range.</param>
	/// <param name="end">The end positions of this range.</param>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange(ContentPosition start, ContentPosition end) { }

	/// <summary>
	/// Creates a new instance of the <see cref="ContentRange"/> class for the inner content
	///  of the given element.
	/// </summary>
	/// <param name="parent">The element that defines the inner range of this instance.</param>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal ContentRange(Element parent) { }

	/// <summary>
	/// Creates a new instance of the <see cref="ContentRange"/> class between the given start and end
	/// elements.
	/// The end element is the last element included in the range.
	/// </summary>
	/// <param name="start">The element that defines the start of this range.</param>
	/// <param name="end">The element that defines the end of this range.</param>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal ContentRange(Element start, Element end) { }

	/// <summary>
	/// Gets the <see cref="RalsaLin.Office.Document.FormFieldDataCollection"/> object that is associated with this object.
	/// </summary>
	public FormFieldDataCollection FormFieldsData
	{
		// Exposes the form-field data for this range only; the backing field below is hidden from
		// the debugger.
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
	}
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private FormFieldDataCollection formFieldsData;

	/// <summary>
	/// Gets all elements within this range that belong to the given <paramref name="destinationModel"/>.
	/// </summary>
	/// <param name="destinationModel">The source model to look at for content.</param>
	/// <returns>All matching elements.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal IEnumerable<Element> GetElements(DocumentModel destinationModel)
	{
		// destinationModel selects which model's elements are returned, so the same range can be
		// queried against more than one model.
		return null;
	}

	/// <summary>
	/// Gets the common ancestor for all elements inside this range.
	/// </summary>
	/// <returns>An element found or null if none could be found.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal Element GetCommonAncestor()
	{
		// Callers must handle a null result, which means no single ancestor encloses every element
		// in the range.
		return null;
	}

	/// <summary>
	/// Deletes the content in the range defined by this instance.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Delete() { }

	/// <summary>
	/// Extend ranges to enclose entire elements before deleting.
	/// Removes any empty elements encountered.
	/// </summary>
	/// <param name="removeEmptyElements">If <see langword="true"/>, then any empty elements will be removed.</param>
	/// <returns>A content-position to update your own position.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private ContentPosition DeleteAndPosition(bool removeEmptyElements)
	{
		// The returned position lets the caller re-anchor its own positions after the content has
		// been removed.
		return null;
	}

	/// <summary>
	/// Deletes this range and returns the collapsed version of it.
	/// Used internally to optimize calls to both Delete() and Set().
	/// </summary>
	/// <returns>The empty range located at the position where deletion occurred.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal ContentRange DeleteInternal()
	{
		// Returns a collapsed range rather than this instance, so callers that delete and then
		// insert start from the deletion point.
		return null;
	}

	/// <summary>
	/// Private counterpart of DeleteAndPosition used on the Set path; it yields the position where
	/// new content goes.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private ContentPosition SetDelete()
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	internal ContentRange Set(IEnumerable<Element> elements)
	{
		// Internal overload that inserts already-built elements instead of copying them from
		// another range.
		return null;
	}

	/// <summary>
	/// Inserts the content from the given range to this range instance.
	/// The given range is not deleted, and will be included within this range
	/// afterwards, it takes precedence over any existing content.
	/// The existing content within this range will be removed.
	/// Consider <see cref="ContentRange.Delete"/> before calling <see cref="ContentRange.Set(ContentRange)"/>
	/// to preserve the content.
	/// </summary>
	/// <param name="range">Range to use as a source to insert content from.</param>
	/// <returns>The current instance (which is the topmost range).</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange Set(ContentRange range)
	{
		// The source range stays in place and is included in this range afterwards; the content
		// this range held before is lost.
		return null;
	}

	/// <summary>
	/// Inserts text to the current range using default character style.
	/// Newline characters are preserved and stored as natively-supported newlines in the
	/// document.
	/// </summary>
	/// <param name="text">Text to set.</param>
	/// <returns>The current instance (which is the topmost range).</returns>
	[EditorBrowsable(EditorBrowsableState.Never)]
	[Obsolete("Use 'RalsaLin.Office.Document.ContentRange.LoadText(System.String)' instead.")]
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange Set(string text)
	{
		// Obsolete and hidden from IntelliSense; kept so existing callers still compile. New code
		// should call LoadText.
		return null;
	}

	/// <summary>
	/// Replaces the content of the current range with text using the default character style.
	/// Newline characters are preserved and stored as naturally-supported newlines in the
	/// document.
	/// </summary>
	/// <param name="text">Text to load.</param>
	/// <returns>A range that contains the loaded text.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange LoadText(string text)
	{
		// Unlike the obsolete Set overloads, this returns the range that holds the loaded text,
		// not the topmost range.
		return null;
	}

	/// <summary>
	/// Inserts the given text to the current range with the given character format.
	/// Newline characters are preserved and stored as natively-supported newlines in the
	/// document.
	/// </summary>
	/// <param name="text">Text to set.</param>
	/// <param name="format">Formatting options to use for the inserted text.</param>
	/// <returns>The current instance (which is the topmost range).</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	[Obsolete("Use 'RalsaLin.Office.Document.ContentRange.LoadText(System.String, RalsaLin.Office.Document.CharacterFormat)' instead.")]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public ContentRange Set(string text, CharacterFormat format)
	{
		return null;
	}

	/// <summary>
	/// Replaces the content of the current range with text using the given character style.
	/// Newline characters are preserved and stored as naturally-supported newlines in the
	/// document.
	/// </summary>
	/// <param name="text">Text to load.</param>
	/// <param name="format">Formatting options to use for the loaded text.</param>
	/// <returns>A range which contains the loaded text.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange LoadText(string text, CharacterFormat format)
	{
		return null;
	}

	/// <summary>
	/// Replaces the content of the current range with text using the given character style and
	/// other settings.
	/// Newline characters are preserved and stored as naturally-supported newlines in the
	/// document.
	/// </summary>
	/// <param name="text">Text to load.</param>
	/// <param name="options">Options that will control the conversion.</param>
	/// <returns>A range which contains the loaded text.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange LoadText(string text, TxtLoadOptions options)
	{
		// The options type chosen at the call site decides the overload: TxtLoadOptions,
		// HtmlLoadOptions or RtfLoadOptions.
		return null;
	}

	/// <summary>
	/// Replaces the content of the current range by inserting the given Html.
	/// </summary>
	/// <param name="html">Html to import.</param>
	/// <param name="options">Options that will control the conversion.</param>
	/// <returns>A range which contains the loaded Html.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange LoadText(string html, HtmlLoadOptions options)
	{
		return null;
	}

	/// <summary>
	/// Replaces the content of the current range with the Rtf formatted text using the given settings.
	/// </summary>
	/// <param name="text">Text to load.</param>
	/// <param name="options">Options that will control the conversion.</param>
	/// <returns>A range which contains the loaded text.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public ContentRange LoadText(string text, RtfLoadOptions options)
	{
		return null;
	}

	/// <summary>
	/// Finds text using a simple search.
	/// Newline characters are preserved and stored as naturally-supported newlines.
	/// </summary>
	/// <param name="text">Text to search for.</param>
	/// <returns>Content ranges for each match found (enumerated on demand).</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public IEnumerable<ContentRange> Find(string text)
	{
		// Matches are produced lazily, so editing the document while enumerating can affect which
		// results follow.
		return null;
	}

	/// <summary>
	/// Finds text using a regular expression.
	/// Newline characters are preserved and stored as naturallly-supported newlines.
	/// </summary>
	/// <param name="regex">Expression to search for.</param>
	/// <returns>Content ranges for each match found (enumerated on demand).</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public IEnumerable<ContentRange> Find(Regex regex)
	{
		return null;
	}

	/// <summary>
	/// Search for all occurences of oldValue and replace with newValue.
	/// </summary>
	/// <param name="oldValue">String to match for.</param>
	/// <param name="newValue">String to replace with.</param>
	[ComVisible(true)]
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Replace(string oldValue, string newValue)
	{
	}

	/// <summary>
	/// Search for all occurences of Regex and replace with new string.
	/// </summary>
	/// <param name="regex">Regular expression to match for.</param>
	/// <param name="replacement">String to replace with.</param>
	[ComVisible(false)]
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Replace(Regex regex, string replacement)
	{
	}

	/// <summary>
	/// Search for all occurences of Regex and replace with newValue provided by evaluator.
	/// </summary>
	/// <param name="regex">Regular expression to match for.</param>
	/// <param name="evaluator">Matching evaluator.</param>
	[ComVisible(false)]
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal void Replace(Regex regex, ContentRangeEvaluator evaluator)
	{
	}

	/// <summary>
	/// Builds a Character format from the character format of the content preceeding 
	/// the load point. If there is no content to determine the style, the default 
	/// character format of the document is used.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private CharacterFormat GetLoadTextFallbackFormat()
	{
		// Falls back to the document's default character format when no content precedes the load
		// point.
		return null;
	}

	/// <summary>
	/// Copies the contents of this range to the Clipboard
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void SaveToClipboard(params SaveOptions[] listOfOptions)
	{
	}

	/// <summary>
	/// Copies the contents of this range to the Clipboard
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void SaveToClipboard(IEnumerable<SaveOptions> listOfOptions)
	{
	}

	/// <summary>
	/// Adds the range's content to the WPF DataObject in the single format described by options.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private static void SaveToClipboard(System.Windows.DataObject data, DocumentModel document, SaveOptions options)
	{
	}

	/// <summary>
	/// Writes the text-based formats; format selects the TextDataFormat slot that the data is
	/// stored under.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private static void SaveClipboardText(DocumentModel document, SaveOptions options, System.Windows.DataObject data, System.Windows.TextDataFormat format)
	{
	}

	/// <summary>
	/// Returns the Text of this Range.
	/// </summary>
	/// <returns>The text of the range.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public override string ToString()
	{
		// Returns the text of the range, so calling it has a cost rather than being a fixed label.
		return null;
	}

	/// <summary>
	/// Performs a check where the current range is equal to the entire document.
	/// Each operand is checked against default values of what would represent an empty
	/// document, such as the last paragraph mark and the first section break.
	/// </summary>
	/// <returns><see langword="true"/> if this range is the complete document,
	/// <see langword="false"/> otherwise.</returns>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal bool IsCompleteDocument()
	{
		// Compares the range against the marks an empty document still has, namely the last
		// paragraph mark and the first section break.
		return true;
	}

	/// <summary>
	/// Shared by every clipboard call: RTF, then HTML with images embedded, then plain text. The
	/// HtmlSaveOptions instance is shared, so changing it affects all later copies.
	/// </summary>
	private static readonly SaveOptions[] clipboardSaveOptions = new SaveOptions[] { SaveOptions.RtfDefault, new HtmlSaveOptions { EmbedImages = true }, SaveOptions.TxtDefault };
}
