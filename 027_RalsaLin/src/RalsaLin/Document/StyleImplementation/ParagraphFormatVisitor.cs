/*
 * Looks up one paragraph property for an element by visiting that element and the elements that
 * contain it. Each handler either records a value and returns false, or returns true so the search
 * goes on. A paragraph tries its own format data, then its list level format, then its style. A
 * visited table cell is kept so the table's style can apply conditional formatting for that cell,
 * and the document's own paragraph format ends the search. TryResolve creates a fresh visitor for
 * each call and reports whether any handler recorded a value.
 */
namespace RalsaLin.Document.StyleImplementation {
	using System;
	using RalsaLin.Document.CustomMarkups;
	using RalsaLin.Document.Drawing;
	using RalsaLin.Document.Tables;
	using RalsaLin.Document.Tracking;
	using RalsaLin.Document.Utilities.Flyweight;
	using RalsaLin.Document.Visitors;

	internal sealed class ParagraphFormatVisitor<T> : ClimbVisitor {
		/// <summary>
		/// Picks the property out of a ParagraphFormatData. Its Target is also checked to recognise
		/// the left or special indentation resolver.
		/// </summary>
		readonly Func<ParagraphFormatData, T> resolverFunc;
		TableCell currentCell;
		T resolvedValue;
		bool isResolved;

		ParagraphFormatVisitor(Func<ParagraphFormatData, T> resolverFunc) {
			this.resolverFunc = resolverFunc;
		}

		/// <summary>
		/// Marks the lookup as resolved even when the document format has no value; in that case
		/// the result is default(T).
		/// </summary>
		protected override bool VisitCore(DocumentModel document) {
			var formatProvider = GetFormatProvider(document);
			var data = formatProvider.Item;
			this.resolvedValue = data.TryResolve(resolverFunc, out T value) ? value : default;
			this.isResolved = true;
			return false;
		}

		protected override bool VisitCore(Section section) {
			return true;
		}

		protected override bool VisitCore(HeaderFooter headerFooter) {
			return true;
		}

		protected override bool VisitCore(Paragraph paragraph) {
			var formatProvider = GetFormatProvider(paragraph);
			var data = formatProvider.Item;
			var isLeftOrSpecialIndentation = resolverFunc.Target is ParagraphFormat.LeftOrSpecialIndentationResolver;

			bool listRemoved = false;
			// The order is direct format, then list level, then style. When the list is removed,
			// the style is still asked, with listRemoved passed on. The left or special
			// indentation resolver is the exception: it skips the style and returns true to keep
			// searching.
			if (data.TryResolve(resolverFunc, out T value) || 
				TryResolveFromList(paragraph.listFormatData, paragraph, resolverFunc, paragraph.Document, out listRemoved, out value) || 
				((!listRemoved || !isLeftOrSpecialIndentation) && data.Style != null && data.Style.TryResolveInternal(resolverFunc, listRemoved, out value)))
			{
				this.resolvedValue = value;
				this.isResolved = true;
				return false;
			} else 
				return true;
		}

		internal static bool TryResolveFromList(ListFormatData listFormatData, IListFormatProvider listFormatProvider, Func<ParagraphFormatData, T> resolverFunc, DocumentModel document, out bool listRemoved, out T resolvedValue) {
			listRemoved = false;
			if (listFormatData != null) {
				// A list whose Num equals the document's NoNum is marked as removed and is not
				// read. When there is no document, the list is read.
				if (document == null || listFormatData.Num != document.Styles.NoNum) {
					var listLevelFormat = new ListFormat(listFormatProvider).ListLevelFormat;
					if (listLevelFormat != null)
						return listLevelFormat.provider.ParagraphFormatProvider.TryResolve(resolverFunc, out resolvedValue);
				}
				else
					listRemoved = true;
			}
			resolvedValue = default(T);
			return false;
		}

		protected override bool VisitCore(Table table) {
			var formatProvider = (IFlyweightProvider<TableFormatData>)table;
			var tableData = formatProvider.Item;
			if (tableData.Style != null && GetConditionalFormatProvider(tableData.Style).TryResolve(tableData.StyleOptions, currentCell, resolverFunc, out T value)) {
				this.resolvedValue = value;
				this.isResolved = true;
				return false;
			}
			// Both branches return false, so only a value found in the table style's conditional
			// formatting for currentCell marks the lookup as resolved.
			return false;
		}

		protected override bool VisitCore(TableRow tableRow) {
			return true;
		}

		protected override bool VisitCore(TableCell tableCell) {
			// Kept for the table handler, which passes it to the style's conditional formatting.
			this.currentCell = tableCell;
			return true;
		}

		protected override bool VisitCore(Field field) {
			return true;
		}

		protected override bool VisitCore(Hyperlink hyperlink) {
			return true;
		}

		protected override bool VisitCore(PreservedDrawingElement preservedDrawingElement) {
			return true;
		}

		protected override bool VisitCore(Shape shape) {
			return true;
		}

		protected override bool VisitCore(Group group) {
			return true;
		}

		/// <summary>
		/// Returns false without recording a value, as the Note handler does.
		/// </summary>
		protected override bool VisitCore(TextBox textBox) {
			return false;
		}

		protected override bool VisitCore(Picture picture) {
			return true;
		}

		protected override bool VisitCore(Run run) {
			return true;
		}

		protected override bool VisitCore(BookmarkStart bookmarkStart) {
			return true;
		}

		protected override bool VisitCore(BookmarkEnd bookmarkEnd) {
			return true;
		}

		protected override bool VisitCore(SpecialCharacter breakElement) {
			return true;
		}

		protected override bool VisitCore(PreservedInline preservedInline) {
			return true;
		}

		protected override bool VisitCore(TableOfEntries toc) {
			return true;
		}

		protected override bool VisitCore(Note note) {
			return false;
		}

		protected override bool VisitCore(BlockContentControl blockContentControl) {
			return true;
		}

		protected override bool VisitCore(InlineContentControl inlineContentControl) {
			return true;
		}

		protected override bool VisitCore(Chart chart) {
			return true;
		}

		protected override bool VisitCore(CommentStart commentStart) {
			return true;
		}

		protected override bool VisitCore(CommentEnd commentEnd) {
			return true;
		}

		protected override bool VisitCore(Comment comment) {
			return true;
		}

		protected override bool VisitCore(MoveRangeSeparator moveRangeSeparator) {
			return true;
		}

		protected override bool VisitCore(AlignmentTab alignmentTab) {
			return true;
		}

		/// <summary>
		/// The generic constraint turns an element into its format provider interface at compile
		/// time, with no runtime cast.
		/// </summary>
		static IFormatProvider<ParagraphFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<ParagraphFormatData> {
			return item;
		}

		static ITableStyleFormatProvider<ParagraphFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<ParagraphFormatData> {
			return item;
		}

		/// <summary>
		/// Returns false when the search stopped at a handler that recorded nothing, such as
		/// TextBox, Note or a table without a matching style; value is then default(U).
		/// </summary>
		public static bool TryResolve<U>(Element startElement, Func<ParagraphFormatData, U> resolverFunc, out U value) {
			var visitor = new ParagraphFormatVisitor<U>(resolverFunc);
			startElement.Accept(visitor);
			value = visitor.resolvedValue;
			return visitor.isResolved;
		}
	}
}
