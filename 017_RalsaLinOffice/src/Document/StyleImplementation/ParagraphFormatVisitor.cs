/*
 * Looks up an effective paragraph format value. TryResolve starts a visit at an element, and each
 * VisitCore override checks one source, using resolverFunc to pull the wanted value out of a
 * ParagraphFormatData. A paragraph is checked in its own data, then its list level, then its
 * style. A table consults its style's conditional formatting for the cell recorded earlier in the
 * visit, and the document's format data closes the lookup. The override that finds a value stores
 * it in resolvedValue, sets isResolved and returns false, while elements with nothing to add
 * return true.
 */
#region Using Directives

using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;
using System;
using System.Diagnostics.CodeAnalysis;

#endregion Using Directives

namespace RalsaLin.Office.Document.StyleImplementation
{
	[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
	internal sealed class ParagraphFormatVisitor<T> : ClimbVisitor
	{
		#region Fields

		private readonly Func<ParagraphFormatData, T> resolverFunc;

		private TableCell currentCell;
		private T resolvedValue;
		private bool isResolved;

		#endregion Fields

		private ParagraphFormatVisitor(Func<ParagraphFormatData, T> resolverFunc) => this.resolverFunc = resolverFunc;

		#region Methods

		/// <summary>
		/// Marks the lookup as resolved even when the document's data has no value, storing
		/// default(T), so TryResolve reports success whenever the visit reaches the document.
		/// </summary>
		protected override bool VisitCore(DocumentModel document)
		{
			var documentFormatData = GetFormatProvider(document).Item;
			this.resolvedValue = documentFormatData.TryResolve(this.resolverFunc, out var resolvedResult) ? resolvedResult : default;
			this.isResolved = true;
			return false;
		}

		protected override bool VisitCore(Section section) => true;

		protected override bool VisitCore(HeaderFooter headerFooter) => true;

		/// <summary>
		/// A list that was removed (its Num is the document's NoNum) still lets the style supply a
		/// value, except when the resolver is the left or special indentation resolver; in that
		/// case the style is skipped.
		/// </summary>
		protected override bool VisitCore(Paragraph paragraph)
		{
			var paragraphFormatData = GetFormatProvider(paragraph).Item;

			if (paragraphFormatData.TryResolve(this.resolverFunc, out var resolvedResult) ||
				TryResolveFromList(paragraph.listFormatData, paragraph, this.resolverFunc, paragraph.Document,
					out var listRemoved, out resolvedResult) ||
				(
					(!listRemoved || !(this.resolverFunc.Target is ParagraphFormat.LeftOrSpecialIndentationResolver)) &&
					paragraphFormatData.Style != null &&
					paragraphFormatData.Style.TryResolveInternal(this.resolverFunc, listRemoved, out resolvedResult)
				))
			{
				this.resolvedValue = resolvedResult;
				this.isResolved = true;

				return false;
			}

			return true;
		}

		/// <summary>
		/// Resolves from the paragraph format of the current list level. listRemoved is set only
		/// when the list data points at the document's NoNum, which tells the caller the
		/// paragraph's list was cleared. A null document skips that check and looks up the list
		/// level whenever list data exists.
		/// </summary>
		internal static bool TryResolveFromList(ListFormatData listFormatData, IListFormatProvider listFormatProvider, Func<ParagraphFormatData, T> resolverFunc,
			DocumentModel document, out bool listRemoved, out T resolvedValue)
		{
			listRemoved = false;

			if (listFormatData != null)
			{
				if (document == null || listFormatData.Num != document.Styles.NoNum)
				{
					var listLevelFormat = new ListFormat(listFormatProvider).ListLevelFormat;
					if (listLevelFormat != null)
						return listLevelFormat.provider.ParagraphFormatProvider.TryResolve(resolverFunc, out resolvedValue);
				}
				else
					listRemoved = true;
			}

			resolvedValue = default;
			return false;
		}

		/// <summary>
		/// Returns false in both outcomes; isResolved stays false when the style gives nothing.
		/// currentCell is null if no cell was visited first.
		/// </summary>
		protected override bool VisitCore(RalsaLin.Office.Document.Tables.Table table)
		{
			var formatData = ((IFlyweightProvider<TableFormatData>)table).Item;
			if (formatData.Style != null &&
				GetConditionalFormatProvider(formatData.Style).TryResolve(formatData.StyleOptions,
					this.currentCell, this.resolverFunc, out var resolvedResult))
			{
				this.resolvedValue = resolvedResult;
				this.isResolved = true;
				return false;
			}

			return false;
		}

		protected override bool VisitCore(TableRow tableRow) => true;

		/// <summary>
		/// Remembers the cell so the Table override can pass it to the conditional style lookup.
		/// </summary>
		protected override bool VisitCore(TableCell tableCell)
		{
			this.currentCell = tableCell;
			return true;
		}

		protected override bool VisitCore(Field field) => true;

		protected override bool VisitCore(Hyperlink hyperlink) => true;

		protected override bool VisitCore(PreservedDrawingElement preservedDrawingElement) => true;

		protected override bool VisitCore(Shape shape) => true;

		protected override bool VisitCore(Group group) => true;

		/// <summary>
		/// TextBox, and Note below, return false like a resolved level but without setting
		/// isResolved.
		/// </summary>
		protected override bool VisitCore(TextBox textBox) => false;

		protected override bool VisitCore(Picture picture) => true;

		protected override bool VisitCore(Run run) => true;

		protected override bool VisitCore(BookmarkStart bookmarkStart) => true;

		protected override bool VisitCore(BookmarkEnd bookmarkEnd) => true;

		protected override bool VisitCore(SpecialCharacter breakElement) => true;

		protected override bool VisitCore(PreservedInline preservedInline) => true;

		protected override bool VisitCore(TableOfEntries toc) => true;

		protected override bool VisitCore(Note note) => false;

		protected override bool VisitCore(BlockContentControl blockContentControl) => true;

		protected override bool VisitCore(InlineContentControl inlineContentControl) => true;

		protected override bool VisitCore(Chart chart) => true;

		protected override bool VisitCore(CommentStart commentStart) => true;

		protected override bool VisitCore(CommentEnd commentEnd) => true;

		protected override bool VisitCore(Comment comment) => true;

		protected override bool VisitCore(MoveRangeSeparator moveRangeSeparator) => true;

		protected override bool VisitCore(AlignmentTab alignmentTab) => true;

		#endregion Methods

		private static IFormatProvider<ParagraphFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<ParagraphFormatData> => item;
		private static ITableStyleFormatProvider<ParagraphFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<ParagraphFormatData> => item;

		/// <summary>
		/// Builds a new visitor for each call, so no state carries over between lookups. The
		/// class's own T plays no part here, because the visitor is created for U.
		/// </summary>
		public static bool TryResolve<U>(Element startElement, Func<ParagraphFormatData, U> resolverFunc, out U value)
		{
			var visitor = new ParagraphFormatVisitor<U>(resolverFunc);
			startElement.Accept(visitor);
			value = visitor.resolvedValue;
			return visitor.isResolved;
		}
	}
}
