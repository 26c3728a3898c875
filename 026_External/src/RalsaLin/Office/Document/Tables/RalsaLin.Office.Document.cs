namespace RalsaLin.Office.Document.Tables
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics;
	using System.Linq;
	using RalsaLin.Office.Document.ComponentModel;
	using RalsaLin.Office.Document.Internal;
	using RalsaLin.Office.Document.Internal.Arrays;
	using RalsaLin.Office.Document.Properties;
	using RalsaLin.Office.Document.Text;
	using RalsaLin.Office.Document.Utilities.Flyweight;
	using RalsaLin.Office.Document.Visitors;

	using RalsaLin.Office.Document.Paragraphs;
	using RalsaLin.Office.Document.StyleImplementation;
	using System.Drawing;

	/// <summary>
	/// Provides properties for working with cells in an <see cref="Table"/> object.
	/// </summary>
	public sealed class TableCell : Element, IContentElement, IFormatProvider<TableCellFormatData>, IResolver<TableCellFormatData>, IFlyweightProvider<TableCellFormatData>, IBackgroundColorElement
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly BlockCollection blocks;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int rowSpan;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int columnSpan;
		
		private TableCellFormatData formatData;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int columnIndex;

		/// <summary>
		/// Initialize an empty cell.
		/// </summary>
		public TableCell(DocumentModel document)
			: base(document)
		{
			this.blocks = new BlockCollection(this);
			this.rowSpan = 1;
			this.columnSpan = 1;
			// New cells start from the shared default cell format, wrapped as a weak reference
			// when the document is set to use weak references.
			this.formatData = this.Document.UseWeakReferences ? CellStyle.DefaultCellFormat.AsWeakReference() : CellStyle.DefaultCellFormat;
		}

		/// <summary>
		/// Initialize the cell to contains all the specified block objects.
		/// </summary>
		public TableCell(DocumentModel document, IEnumerable<Block> blocks)
			: this(document)
		{
			// Null is rejected before any block is added; an empty sequence leaves the cell empty.
			if (blocks == null) throw new ArgumentNullException("blocks");
			this.blocks.AddRange(blocks);
		}

		/// <summary>
		/// Initialize the cell to contains all the specified block objects.
		/// </summary>
		public TableCell(DocumentModel document, params Block[] blocks)
			: this(document, (IEnumerable<Block>)blocks) { }

		/// <summary>
		/// Clone the specified object.
		/// </summary>
		/// <param name="document">
		/// The target document.
		/// </param>
		/// <param name="source">
		/// The source.
		/// </param>
		private TableCell(DocumentModel document, TableCell source) : base(document)
		{
			// Blocks are deep-cloned, so edits to the clone's content never reach the source cell.
			this.blocks = source.Blocks.Clone(true);
			// A cell cloned within the same document shares the source's format data; one cloned
			// into another document gets the value wrapped as a weak reference instead.
			this.formatData = source.Document == document ? source.formatData : source.formatData.Value.AsWeakReference();
			// Spans are copied, but the column index is not; it keeps its default of zero until
			// set again.
			this.rowSpan = source.rowSpan;
			this.columnSpan = source.columnSpan;
		}

		/// <summary>
		/// Gets the collection that contains this element.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public TableCellCollection ParentCollection
		{
			get
			{
				return (TableCellCollection)base.BaseParentCollection;
			}
		}

		/// <summary>
		/// Gets the parent table row.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public TableRow Parent
		{
			get
			{
				return this.ParentCollection == null ? null : this.ParentCollection.ParentRow;
			}
		}

		/// <summary>
		/// Gets the element type.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override ElementType ElementType
		{
			get
			{
				return ElementType.TableCell;
			}
		}

		/// <summary>
		/// Gets the document model associated with this element.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public override DocumentModel Document
		{
			get
			{
				// The document comes from the block collection, which is created with this cell as
				// its owner.
				return this.blocks.Document;
			}
		}

		/// <summary>
		/// Gets the collection of blocks contained in the cell.
		/// </summary>
		public BlockCollection Blocks
		{
			get
			{
				return this.blocks;
			}
		}

		/// <summary>
		/// Gets or sets the number of columns spanned by this cell.
		/// </summary>
		public int ColumnSpan
		{
			get
			{
				return this.columnSpan;
			}

			set
			{
				// The span must be positive; invalid values are rejected by the shared validation
				// rule.
				this.ModifyProperty(ref this.columnSpan, value, ValidatingValues.ArgumentMustBePositive);
			}
		}

		/// <summary>
		/// Gets or sets the number of rows spanned by this cell.
		/// </summary>
		public int RowSpan
		{
			get
			{
				return this.rowSpan;
			}

			set
			{
				this.ModifyProperty(ref this.rowSpan, value, ValidatingValues.ArgumentMustBePositive);
			}
		}

		/// <summary>
		/// Gets or sets the formatting associated with the cell.
		/// </summary>
		public TableCellFormat CellFormat
		{
			get
			{
				// Reads go through the format handle, so the returned value is resolved from the
				// stored format data.
				return this.GetFormatHandle().Value;
			}

			set
			{
				this.SetFormatData(value);
			}
		}

		/// <summary>
		/// Gets the index of the parent row.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int RowIndex
		{
			get
			{
				var parentCollection = this.ParentCollection;
				// Returns -1 when the cell is not in a row collection, so callers must treat
				// negative values as detached.
				return parentCollection == null ? -1 : this.ParentCollection.ParentRow.Index;
			}
		}

		/// <summary>
		/// Gets or sets the index of this column weighted by the <see cref="RowSpan"/> properties of the
		/// cells above it on this row.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int ColumnIndex
		{
			get
			{
				return this.columnIndex;
			}

			set
			{
				this.columnIndex = value;
			}
		}

		/// <summary>
		/// Gets the debugger display.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get
			{
				// Placeholder {10} is the document, listed out of order among the arguments, so
				// keep each index matched to its argument when editing.
				return string.Format(
					"{10}: Grid Span = {0}, Paragraphs = {1}, " +
					"Blocks = {2}, Horizontal Merge Status = {3}, Vertical Merge Status = {4}, " +
					"Shading - Foreground = {5}, Background = {6}, Pattern = {7}, " +
					"Margins - Left = {8}, Right = {9}, Top = {11}, Bottom = {12}, " +
					"Width = {13}, Alignment = {14}, Orientation = {15}",
					this.ColumnSpan,
					this.Blocks.Count(t => t.ElementType == ElementType.Paragraph),
					this.Blocks.Count,
					this.CellFormat.HorizontalMerge,
					this.CellFormat.VerticalMerge,
					this.CellFormat.Shading.ForegroundColor.ToArgbString(),
					this.CellFormat.Shading.BackgroundColor.ToArgbString(),
					this.CellFormat.Shading.Pattern,
					this.CellFormat.Margins.Left,
					this.CellFormat.Margins.Right,
					this.Document,
					this.CellFormat.Margins.Top,
					this.CellFormat.Margins.Bottom,
					this.CellFormat.Width,
					this.CellFormat.Alignment,
					this.CellFormat.Orientation);
			}
		}

		/// <summary>
		/// Clone the current element.
		/// </summary>
		internal override Element CreateCloneInstance(DocumentModel destinationDocument)
		{
			return new TableCell(destinationDocument, this);
		}

		/// <summary>
		/// Clones the current table cell.
		/// </summary>
		/// <param name="cloneDescendants">True to clone blocks.</param>
		public TableCell Clone(bool cloneDescendants)
		{
			// With descendants, the blocks are cloned deeply before being passed in; without them,
			// the clone starts with no blocks. Either way, the remaining state is copied by
			// InitializeClone.
			var clone = cloneDescendants ? new TableCell(this.Document, this.Blocks.Clone(true)) : new TableCell(this.Document);
			this.InitializeClone(clone);
			return clone;
		}

		/// <summary>
		/// Gets the groups of content element is exposed.
		/// </summary>
		/// <returns>
		/// A group of content.
		/// </returns>
		internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
		{
			yield return ElementType.Block;
		}

		/// <summary>
		/// Gets the groups of content.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IEnumerable<ElementCollection> IContentElement.Content
		{
			get
			{
				yield return this.Blocks;
			}
		}

		/// <summary>
		/// Accepts a document element visitor.
		/// </summary>
		/// <param name="visitor">
		/// The visitor.
		/// </param>
		internal override void Accept(IElementVisitor visitor)
		{
			visitor.VisitTableCell(this);
		}

		#region IResolver<TableCellFormatData> Members

		bool IResolver<TableCellFormatData>.TryResolve<U>(External.Func<TableCellFormatData, U> resolverFunc, out U value)
		{
			// Resolution fails only when no format data is present; the resolver is not called in
			// that case, and the output is the default of U.
			if (this.formatData != null)
			{
				value = resolverFunc(this.formatData);
				return true;
			}

			value = default(U);
			return false;
		}

		#endregion

		#region IFlyweightProvider<TableCellFormatData> Members

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TableCellFormatData IFlyweightProvider<TableCellFormatData>.Item
		{
			get
			{
				return this.formatData;
			}

			set
			{
				this.formatData = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		FlyweightFactory<TableCellFormatData> IFlyweightProvider<TableCellFormatData>.Factory
		{
			get
			{
				// Format data is pooled by the owning document's factory, so cells in one document
				// can share equal format instances.
				return this.Document.TableCellFactory;
			}
		}

		#endregion

		#region IBackgroundColorElement Members

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Color IBackgroundColorElement.BackgroundColor
		{
			get
			{
				// Cells report white as their background color no matter what their shading is.
				return Color.White;
			}
		}

		#endregion
	}
}
