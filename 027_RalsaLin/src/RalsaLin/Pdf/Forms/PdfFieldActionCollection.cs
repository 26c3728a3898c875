/*
 * Extends the field's action collection with five event-specific collections: mouse down, mouse
 * enter, mouse exit, focus and blur. Each is created on first read, wrapping a
 * PdfAdditionalActions bound to one AA key, and is then cached. The base collection is built on
 * the field itself, whose IPdfActionProvider.First covers A and the mouse-up entry of AA.
 */
using System.Diagnostics;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
	internal sealed class PdfFieldActionCollection : PdfActionCollection
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfActionCollection mouseDown;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfActionCollection mouseEnter;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfActionCollection mouseExit;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfActionCollection onFocus;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfActionCollection onBlur;

		internal PdfFieldActionCollection(PdfField field)
			: base(field)
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDictionary AAEntryContainer
		{
			// Uses the widget's own dictionary rather than FieldDictionary, so each widget of a
			// grouped field keeps separate event actions.
			get { return ((PdfField)actionProvider).Dictionary; }
		}

		public PdfActionCollection MouseDown
		{
			get
			{
				mouseDown = mouseDown ?? new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.DEntryInfo));
				return mouseDown;
			}
		}

		public PdfActionCollection MouseEnter
		{
			get
			{
				mouseEnter = mouseEnter ?? new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.EEntryInfo));
				return mouseEnter;
			}
		}

		public PdfActionCollection MouseExit
		{
			get
			{
				mouseExit = mouseExit ?? new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.XEntryInfo));
				return mouseExit;
			}
		}

		public PdfActionCollection OnFocus
		{
			get
			{
				onFocus = onFocus ?? new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.FoEntryInfo));
				return onFocus;
			}
		}

		public PdfActionCollection OnBlur
		{
			get
			{
				onBlur = onBlur ?? new PdfActionCollection(new PdfAdditionalActions(AAEntryContainer, PdfAdditionalActions.BlEntryInfo));
				return onBlur;
			}
		}
	}
}
