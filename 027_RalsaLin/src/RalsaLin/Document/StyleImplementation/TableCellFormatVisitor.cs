/*
 * Resolves one table cell format value by visiting a start element and its containers, and takes
 * the first value supplied by either the nearest cell's own format data or the enclosing table's
 * style. A caller passes a selector to TryResolve. Each call makes a new visitor, whose fields
 * hold the cell met on the way and the outcome. Elements that carry no cell formatting return true
 * so the walk moves on, while a cell that resolves the value, any table and the document return
 * false.
 */
using System;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.StyleImplementation
{
	internal sealed class TableCellFormatVisitor<T> : ClimbVisitor
	{
		private readonly Func<TableCellFormatData, T> resolverFunc;
		/// <summary>
		/// Set only when a cell's own data leaves the value unresolved, so the table style can pick
		/// its conditional format for that cell. It stays null if the walk starts at a table or a
		/// row.
		/// </summary>
		TableCell currentCell;
		private T resolvedValue;
		private bool isResolved;

		private TableCellFormatVisitor(Func<TableCellFormatData, T> resolverFunc)
		{
			this.resolverFunc = resolverFunc;
		}

		/// <summary>
		/// Reached only when no table stops the walk first, so outside any table the value resolves
		/// to default(T) and TryResolve returns true.
		/// </summary>
		protected override bool VisitCore(DocumentModel document)
		{
			resolvedValue = default(T);
			isResolved = true;
			return false;
		} //Always resolved, if nothing is set

		protected override bool VisitCore(Section section) { return true; }
		protected override bool VisitCore(HeaderFooter headerFooter) { return true; }
		protected override bool VisitCore(Paragraph paragraph) { return true; }

		/// <summary>
		/// The walk always stops at the nearest table whether or not it resolves, so outer tables
		/// are never consulted. With no style or no match, isResolved stays false.
		/// </summary>
		protected override bool VisitCore(Table table)
		{
			//Get table style and style options
			TableFormatData tableFormatData = ((IFlyweightProvider<TableFormatData>)table).Item;
			if (tableFormatData.Style != null)
			{
				T result;
				if (GetConditionalFormatProvider(tableFormatData.Style).TryResolve(tableFormatData.StyleOptions, this.currentCell, this.resolverFunc, out result))
				{
					resolvedValue = result;
					isResolved = true;
					return false;
				}
			}

			return false;
		}

		protected override bool VisitCore(TableRow tableRow) { return true; }
		/// <summary>
		/// Tries the cell's own format data first. For example, a run inside a cell whose data sets
		/// the value resolves here, before the table style is asked.
		/// </summary>
		protected override bool VisitCore(TableCell tableCell)
		{
			T result;
			if (GetFormatProvider(tableCell).Item.TryResolve(this.resolverFunc, out result))
			{
				resolvedValue = result;
				isResolved = true;
				return false;
			}
			else
			{
				currentCell = tableCell;
				return true;
			}
		} //Check the current cell
		protected override bool VisitCore(Field field) { return true; }
		protected override bool VisitCore(Hyperlink hyperlink) { return true; }
		protected override bool VisitCore(PreservedDrawingElement preservedDrawingElement) { return true; }
		protected override bool VisitCore(Shape shape) { return true; }
		protected override bool VisitCore(Group group) { return true; }
		protected override bool VisitCore(TextBox textBox) { return true; }
		protected override bool VisitCore(Picture picture) { return true; }
		protected override bool VisitCore(Run run) { return true; }
		protected override bool VisitCore(BookmarkStart bookmarkStart) { return true; }
		protected override bool VisitCore(BookmarkEnd bookmarkEnd) { return true; }
		protected override bool VisitCore(SpecialCharacter breakElement) { return true; }
		protected override bool VisitCore(PreservedInline preservedInline) { return true; }
		protected override bool VisitCore(TableOfEntries toc) { return true; }
		protected override bool VisitCore(Note note) { return true; }
		protected override bool VisitCore(BlockContentControl blockContentControl) { return true; }
		protected override bool VisitCore(InlineContentControl inlineContentControl) { return true; }
		protected override bool VisitCore(Chart chart) { return true; }
		protected override bool VisitCore(CommentStart commentStart) { return true; }
		protected override bool VisitCore(CommentEnd commentEnd) { return true; }
		protected override bool VisitCore(Comment comment) { return true; }
		protected override bool VisitCore(MoveRangeSeparator moveRangeSeparator) { return true; }
		protected override bool VisitCore(AlignmentTab alignmentTab) { return true; }

		/// <summary>
		/// These helpers convert to the interface, so the member implemented for
		/// TableCellFormatData is the one called and the constraint is checked at compile time.
		/// </summary>
		private static IFormatProvider<TableCellFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<TableCellFormatData>
		{
			return item;
		}

		private static ITableStyleFormatProvider<TableCellFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<TableCellFormatData>
		{
			return item;
		}

		/// <summary>
		/// When this returns false, value is default(U).
		/// </summary>
		public static bool TryResolve<U>(Element startElement, Func<TableCellFormatData, U> resolverFunc, out U value)
		{
			var visitor = new TableCellFormatVisitor<U>(resolverFunc);
			startElement.Accept(visitor);
			value = visitor.resolvedValue;
			return visitor.isResolved;
		}
	}
}
