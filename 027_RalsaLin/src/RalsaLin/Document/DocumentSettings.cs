/*
 * Holds document-wide layout, compatibility, note and revision settings, and copies them between
 * documents. The private copy constructor copies every setting and gives the footnote and endnote
 * settings new copies owned by the new object. The destination-document variant then replaces
 * their hidden-note maps with notes imported into that document. Parent is not copied, so a clone
 * can be attached to a new document once.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Document
{
	public sealed class DocumentSettings
	{
		private DocumentModel parent;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Boolean FormFieldShading
		{
			get;
			set;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Boolean GutterAtTop
		{
			get;
			set;
		}

		internal Boolean? TrackRevisions
		{
			get;
			set;
		}

		public String AttachedTemplate
		{
			get;
			set;
		}

		public Boolean UpdateStylesOnOpen
		{
			get;
			set;
		}

		public NoteSettings Footnote
		{
			get;
			private set;
		}

		public NoteSettings Endnote
		{
			get;
			private set;
		}

		public Boolean MirrorPageMargins
		{
			get;
			set;
		}

		public Boolean BookFoldPrinting
		{
			get;
			set;
		}

		public Boolean BookFoldPrintingReverse
		{
			get;
			set;
		}

		public Int32 BookFoldPrintingSheets
		{
			get;
			set;
		}

		public Boolean TwoPagesOnOne
		{
			get;
			set;
		}

		internal Boolean AlignParagraphAndTableBordersWithPageBorder
		{
			get;
			set;
		}

		internal Boolean PageBorderExcludesHeader
		{
			get;
			set;
		}

		internal Boolean PageBorderExcludesFooter
		{
			get;
			set;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Double defaultTabStop = 36;

		private DocumentSettings(DocumentSettings source)
		{
			defaultTabStop = source.defaultTabStop;
			// The raw field is copied, so a source that follows the current culture (null) gives a
			// copy that also follows it.
			decimalSeparator = source.decimalSeparator;
			AttachedTemplate = source.AttachedTemplate;
			UpdateStylesOnOpen = source.UpdateStylesOnOpen;
			FormFieldShading = source.FormFieldShading;
			GutterAtTop = source.GutterAtTop;
			TrackRevisions = source.TrackRevisions;
			DoNotExpandShiftReturn = source.DoNotExpandShiftReturn;
			// The note settings are cloned with the new object as owner rather than shared with
			// the source.
			Footnote = source.Footnote.Clone(this);
			Endnote = source.Endnote.Clone(this);
			MirrorPageMargins = source.MirrorPageMargins;
			BookFoldPrinting = source.BookFoldPrinting;
			BookFoldPrintingSheets = source.BookFoldPrintingSheets;
			BookFoldPrintingReverse = source.BookFoldPrintingReverse;
			TwoPagesOnOne = source.TwoPagesOnOne;
			CompatibilityMode = source.CompatibilityMode;
			AlignParagraphAndTableBordersWithPageBorder = source.AlignParagraphAndTableBordersWithPageBorder;
			PageBorderExcludesHeader = source.PageBorderExcludesHeader;
			PageBorderExcludesFooter = source.PageBorderExcludesFooter;
		}

		private DocumentSettings(DocumentSettings source, DocumentModel destinationDocument) : this(source)
		{
			// Runs after the copy constructor, so the note settings already exist and only their
			// hidden-note maps are replaced.
			Footnote.HiddenNotes = AdjustHiddenNotesReferences(source.Footnote.HiddenNotes);
			Endnote.HiddenNotes = AdjustHiddenNotesReferences(source.Endnote.HiddenNotes);

			// Local functions
			Dictionary<Int32, Tuple<Note, Boolean>> AdjustHiddenNotesReferences(Dictionary<Int32, Tuple<Note, Boolean>> hiddenNotes)
			{
				// A null map stays null instead of becoming an empty dictionary.
				if (hiddenNotes == null)
					return null;
				// Keys and the Boolean flag are kept; each note is imported into the destination
				// document, so the references point at the copies there, not at the source's
				// notes.
				return hiddenNotes.ToDictionary(x => x.Key, x => Tuple.Create(destinationDocument.Import(x.Value.Item1, true, false), x.Value.Item2));
			}
		}

		public DocumentSettings()
		{
			// FormFieldShading starts true and CompatibilityMode 14; every other setting keeps its
			// type default apart from the tab stop and the note settings.
			FormFieldShading = true;
			CompatibilityMode = 14;
			Footnote = new NoteSettings(this, NoteType.Footnote);
			Endnote = new NoteSettings(this, NoteType.Endnote);
		}

		internal DocumentModel Parent
		{
			get
			{
				return parent;
			}
			set
			{
				// The parent can be set only once and never to null; a second assignment throws
				// even if it is the same document.
				if (value == null)
					throw new ArgumentNullException(nameof(value));
				if (parent != null)
					throw new InvalidOperationException("Current instance already belongs a DocumentModel.");
				parent = value;
			}
		}

		public Double DefaultTabStop
		{
			get
			{
				return defaultTabStop;
			}
			set
			{
				if (value < 0)
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ValueNeedsToBeGreaterOrEqual(0));
				defaultTabStop = value;
			}
		}

		public Boolean DoNotExpandShiftReturn
		{
			get;
			set;
		}

		public Int32 CompatibilityMode
		{
			get;
			set;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private String decimalSeparator;

		public String DecimalSeparator
		{
			get
			{
				// A null field stands for the current culture's separator, read on first access
				// and then cached, so a later culture change is not picked up.
				if (decimalSeparator == null)
					decimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
				return decimalSeparator;
			}
			[param: AllowNull]
			set
			{
				// Assigning null or empty restores the culture-based separator on the next read.
				decimalSeparator = String.IsNullOrEmpty(value) ? null : value;
			}
		}

		public DocumentSettings Clone()
		{
			return new DocumentSettings(this);
		}

		/// <summary>
		/// Clones the settings, fixing notes references so they will point to the notes cloned alongside the settings.
		/// </summary>
		public DocumentSettings Clone(DocumentModel destinationDocument)
		{
			return new DocumentSettings(this, destinationDocument);
		}

		[Obsolete("Use 'RalsaLin.Document.DocumentSettings.MirrorPageMargins' property instead.")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Boolean MirrorPageMarings
		{
			get
			{
				// Obsolete misspelled alias that reads and writes MirrorPageMargins.
				return MirrorPageMargins;
			}
			set
			{
				MirrorPageMargins = value;
			}
		}
	}
}
