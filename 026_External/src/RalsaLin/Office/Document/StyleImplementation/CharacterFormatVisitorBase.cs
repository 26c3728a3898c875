/*
 * Resolves one character-formatting value while the climb traversal walks the document tree. The
 * resolver function given at construction picks the value out of a CharacterFormatData.
 * ResolveOnElement finds the provider for that data, asks it to resolve, and stores the outcome in
 * ResolvedValue and IsResolved for subclasses to read. For table cells the provider comes from the
 * conditional format of the table style at the cell's position.
 */
using System;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Visitors;
using External;

namespace RalsaLin.Office.Document.StyleImplementation
{
	internal abstract class CharacterFormatVisitorBase<T> : ClimbVisitor
	{
		private readonly External.Func<CharacterFormatData, T> resolverFunc;
		protected Inline currentInline = null;
		private TableCell currentCell = null;

		protected T ResolvedValue { get; set; }
		protected bool IsResolved { get; set; }

		protected CharacterFormatVisitorBase(External.Func<CharacterFormatData, T> resolverFunc)
		{
			this.resolverFunc = resolverFunc;
		}

		protected External.Func<CharacterFormatData, T> ResolverFunc { get { return resolverFunc; } }

		/// <summary>
		/// Every element kind returns true, so by default the walk enters all children; a subclass
		/// can override a kind to read formatting there or return false to skip its subtree.
		/// </summary>
		protected override bool VisitCore(DocumentModel document) { return true; }
		protected override bool VisitCore(Section section) { return true; }
		protected override bool VisitCore(HeaderFooter headerFooter) { return true; }
		protected override bool VisitCore(Paragraph paragraph) { return true; }
		protected override bool VisitCore(Table table) { return true; }
		protected override bool VisitCore(TableRow tableRow) { return true; }
		protected override bool VisitCore(TableCell tableCell) { return true; }
		protected override bool VisitCore(Field field) { return true; }
		protected override bool VisitCore(Hyperlink hyperlink) { return true; }
		protected override bool VisitCore(Shape shape) { return true; }
		protected override bool VisitCore(TextBox textBox) { return true; }
		protected override bool VisitCore(Picture picture) { return true; }
		protected override bool VisitCore(Run run) { return true; }
		protected override bool VisitCore(BookmarkStart bookmarkStart) { return true; }
		protected override bool VisitCore(BookmarkEnd bookmarkEnd) { return true; }
		protected override bool VisitCore(SpecialCharacter breakElement) { return true; }
		protected override bool VisitCore(PreservedInline preservedInline) { return true; }
		protected override bool VisitCore(TableOfEntries toc) { return true; }

		/// <summary>
		/// When no provider is found, IsResolved and ResolvedValue keep whatever they held before,
		/// and that earlier IsResolved is returned.
		/// </summary>
		protected bool ResolveOnElement(CharacterFormatData data)
		{
			var provider = GetFormatProvider(data);

			if (provider != null)
			{
				IsResolved = provider.TryResolve(resolverFunc, out var resolvedValue);
				ResolvedValue = resolvedValue;
			}

			return IsResolved;
		}

		/// <summary>
		/// A TableCell is replaced by its conditional table-style provider; when that step yields
		/// null, the item itself serves as the provider.
		/// </summary>
		protected static IFormatProvider<CharacterFormatData> GetFormatProvider<U>(U item)
			where U : IFormatProvider<CharacterFormatData>
		{
			return item.IfIs<TableCell>(c => GetConditionalFormatProvider(c))
				?? (IFormatProvider<CharacterFormatData>)item; // Pass through.
		}

		private static ITableStyleFormatProvider<CharacterFormatData>
			GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<CharacterFormatData>
		{
			// Reads the item's effective style type and yields null when there is none; otherwise
			// it fetches that TableStyle from the item's document and asks it for the provider at
			// the item's CellPosition.
			return item.From(p =>
				{
					var type = p.GetEffectiveStyle();
					if (type == null) return null;
					return p.Document.GetStyle<TableStyle>(type.Value);
				})
				.RevealNotNullValue(t => t.GetCellFormatProvider(item.CellPosition));
		}
	}
}
