/*
 * Holds table-level format values on top of the FormatData flyweight base: the style, the style
 * options, the band sizes, and nullable layout fields where null means not set. Every setter calls
 * ExceptionIfFrozen before writing. Equality comes in three strengths. PartiallyEquals covers
 * every field except style, style options and document. StructurallyEquals adds the options and a
 * style match, either by reference or by the style's own structural compare. Equals adds the
 * document. Clone, the resolving Clone and Merge build or fill instances, while FactoryCore and
 * RevisionFormatData read through Document and the format revision.
 */
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.StyleImplementation
{
	internal sealed class TableFormatData : FormatData<TableFormatData>
	{
		private TableStyle style;
		private TableStyleOptions styleOptions;
		/// <summary>
		/// A band size of 1 is the starting value and is what Merge treats as unset.
		/// </summary>
		private int rowBandSize = 1;
		private int columnBandSize = 1;
		private  TableWidth? preferredWidth;
		private  HorizontalAlignment? alignment;
		private  double? indentFromLeft;
		private  ShadingData? shading;
		private  MultipleBordersData borders;
		private  TablePositioningData? positioning;
		private  Padding? defaultCellPadding;
		private  double? defaultCellSpacing;
		private  bool? automaticallyResizeToFitContents;
		private  bool? rightToLeft;
		private  TableFormatRevision formatRevision;

		public TableStyle Style
		{
			get { return this.style; }
			set
			{
				this.ExceptionIfFrozen();
				this.style = value;
			}
		}

		/// <summary>
		/// Exposes Style to the base class. Setting a Style that is not a TableStyle throws
		/// InvalidCastException at the cast, while null passes through.
		/// </summary>
		protected override Style StyleCore
		{
			get { return this.Style; }
			set { this.Style = (TableStyle)value; }
		}

		public TableStyleOptions StyleOptions
		{
			get { return this.styleOptions; }
			set
			{
				this.ExceptionIfFrozen();
				this.styleOptions = value;
			}
		}

		public int RowBandSize
		{
			get { return this.rowBandSize; }
			set
			{
				this.ExceptionIfFrozen();
				this.rowBandSize = value;
			}
		}

		public int ColumnBandSize
		{
			get { return this.columnBandSize; }
			set
			{
				this.ExceptionIfFrozen();
				this.columnBandSize = value;
			}
		}

		public TableWidth? PreferredWidth
		{
			get { return this.preferredWidth; }
			set
			{
				this.ExceptionIfFrozen();
				this.preferredWidth = value;
			}
		}

		public HorizontalAlignment? Alignment
		{
			get { return this.alignment; }
			set
			{
				this.ExceptionIfFrozen();
				this.alignment = value;
			}
		}

		public double? IndentFromLeft
		{
			get { return this.indentFromLeft; }
			set
			{
				this.ExceptionIfFrozen();
				this.indentFromLeft = value;
			}
		}

		public ShadingData? Shading
		{
			get { return this.shading; }
			set
			{
				this.ExceptionIfFrozen();
				this.shading = value;
			}
		}

		public MultipleBordersData Borders
		{
			get { return this.borders; }
			set
			{
				this.ExceptionIfFrozen();
				this.borders = value;
			}
		}

		public TablePositioningData? Positioning
		{
			get { return this.positioning; }
			set
			{
				this.ExceptionIfFrozen();
				this.positioning = value;
			}
		}

		public Padding? DefaultCellPadding
		{
			get { return this.defaultCellPadding; }
			set
			{
				this.ExceptionIfFrozen();
				// An empty Padding is normalised to null, so it equals and hashes like unset
				// default padding, and Merge fills it from the other instance.
				this.defaultCellPadding = value == null || value.Value.IsEmpty ? (Padding?)null : (Padding)value;
			}
		}

		/// <summary>
		/// Gives the left side only when default padding is stored and marks that side as set; the
		/// other three sides below work the same way.
		/// </summary>
		public double? DefaultCellPaddingLeft
		{
			get
			{
				if (this.defaultCellPadding != null)
				{
					var p = this.defaultCellPadding.Value;
					if (p.HasLeft)
						return p.Left;
				}

				return null;
			}
		}

		public double? DefaultCellPaddingTop
		{
			get
			{
				if (this.defaultCellPadding != null)
				{
					var p = this.defaultCellPadding.Value;
					if (p.HasTop)
						return p.Top;
				}

				return null;
			}
		}

		public double? DefaultCellPaddingRight
		{
			get
			{
				if (this.defaultCellPadding != null)
				{
					var p = this.defaultCellPadding.Value;
					if (p.HasRight)
						return p.Right;
				}

				return null;
			}
		}

		public double? DefaultCellPaddingBottom
		{
			get
			{
				if (this.defaultCellPadding != null)
				{
					var p = this.defaultCellPadding.Value;
					if (p.HasBottom)
						return p.Bottom;
				}

				return null;
			}
		}

		public double? DefaultCellSpacing
		{
			get { return this.defaultCellSpacing; }
			set
			{
				this.ExceptionIfFrozen();
				this.defaultCellSpacing = value;
			}
		}

		public bool? AutomaticallyResizeToFitContents
		{
			get { return this.automaticallyResizeToFitContents; }
			set
			{
				this.ExceptionIfFrozen();
				this.automaticallyResizeToFitContents = value;
			}
		}

		public bool? RightToLeft
		{
			get { return this.rightToLeft; }
			set
			{
				this.ExceptionIfFrozen();
				this.rightToLeft = value;
			}
		}

		public TableFormatRevision FormatRevision
		{
			get
			{
				return this.formatRevision;
			}

			set
			{
				this.ExceptionIfFrozen();
				this.formatRevision = value;
			}
		}

		public override bool Equals(TableFormatData item)
		{
			// Cache equality compares the style by reference and includes the document and
			// StyleOptions, as the hash does.
			return this.PartiallyEquals(item) && this.StyleOptions == item.StyleOptions && this.Style == item.Style && this.Document == item.Document;
		}

		/// <summary>
		/// Unlike Equals, this ignores Document. Styles match when they are the same object or when
		/// this style is non-null and structurally equal, so a null style here against a non-null
		/// style there gives false.
		/// </summary>
		internal bool StructurallyEquals(TableFormatData item)
		{
			return this.PartiallyEquals(item) && this.StyleOptions == item.StyleOptions && (this.Style == item.Style || (this.Style != null && this.Style.StructurallyEquals(item.Style)));
		}

		internal bool PartiallyEquals(TableFormatData item)
		{
			// A null item gives false before any field is read.
			return item != null &&
				this.RowBandSize == item.RowBandSize &&
				this.ColumnBandSize == item.ColumnBandSize &&
				this.PreferredWidth == item.PreferredWidth &&
				this.Alignment == item.Alignment &&
				this.IndentFromLeft == item.IndentFromLeft &&
				this.Shading == item.Shading &&
				this.Borders == item.Borders &&
				this.Positioning == item.positioning &&
				this.DefaultCellPadding == item.DefaultCellPadding &&
				this.DefaultCellSpacing == item.DefaultCellSpacing &&
				this.AutomaticallyResizeToFitContents == item.AutomaticallyResizeToFitContents &&
				this.RightToLeft == item.RightToLeft &&
				Equals(this.FormatRevision, item.FormatRevision);
		}

		/// <summary>
		/// Document is dereferenced directly, so hashing an instance without a Document throws
		/// NullReferenceException. Unset nullable fields hash to 0 under the Nullable rules, and so
		/// do a null Style or FormatRevision.
		/// </summary>
		public override int GetHashCode()
		{
			return this.Document.GetHashCode() ^
				(this.Style == null ? 0 : this.Style.GetHashCode()) ^
				this.StyleOptions.GetHashCode() ^
				this.RowBandSize.GetHashCode() ^
				this.ColumnBandSize.GetHashCode() ^
				this.PreferredWidth.GetHashCode() ^
				this.Alignment.GetHashCode() ^
				this.IndentFromLeft.GetHashCode() ^
				this.Shading.GetHashCode() ^
				this.Borders.GetHashCode() ^
				this.Positioning.GetHashCode() ^
				this.DefaultCellPadding.GetHashCode() ^
				this.DefaultCellSpacing.GetHashCode() ^
				this.AutomaticallyResizeToFitContents.GetHashCode() ^
				this.RightToLeft.GetHashCode() ^
				(this.FormatRevision?.GetHashCode() ?? 0);
		}

		/// <summary>
		/// Style is shared by reference and only FormatRevision is cloned. The other values are
		/// copied through their setters, so DefaultCellPadding is normalised again.
		/// </summary>
		public override TableFormatData Clone()
		{
			return new TableFormatData
			{
				Document = this.Document,
				Style = this.Style,
				StyleOptions = this.StyleOptions,
				RowBandSize = this.RowBandSize,
				ColumnBandSize = this.ColumnBandSize,
				PreferredWidth = this.PreferredWidth,
				Alignment = this.Alignment,
				IndentFromLeft = this.IndentFromLeft,
				Shading = this.Shading,
				Borders = this.Borders,
				Positioning = this.Positioning,
				DefaultCellPadding = this.DefaultCellPadding,
				DefaultCellSpacing = this.DefaultCellSpacing,
				AutomaticallyResizeToFitContents = this.AutomaticallyResizeToFitContents,
				RightToLeft = this.RightToLeft,
				FormatRevision = this.FormatRevision?.Clone()
			};
		}

		/// <summary>
		/// With resolveValues false this is the plain Clone. Otherwise style options, band sizes,
		/// the scalar layout values and a cloned revision come from source, while Shading, Borders,
		/// Positioning, Document and Style stay those of this instance.
		/// </summary>
		public TableFormatData Clone(bool resolveValues, TableFormat source)
		{
			if (!resolveValues)
				return this.Clone();

			return new TableFormatData
			{
				StyleOptions = source.StyleOptions,
				RowBandSize = source.RowBandSize,
				ColumnBandSize = source.ColumnBandSize,
				PreferredWidth = source.PreferredWidth,
				Alignment = source.Alignment,
				IndentFromLeft = source.IndentFromLeft,
				DefaultCellPadding = source.DefaultCellPadding,
				DefaultCellSpacing = source.DefaultCellSpacing,
				AutomaticallyResizeToFitContents = source.AutomaticallyResizeToFitContents,
				RightToLeft = source.RightToLeft,
				FormatRevision = source.FormatRevision?.Clone(),

				//Directly set the values since their Document properties are already resolved
				Shading = this.Shading,
				Borders = this.Borders,
				Positioning = this.Positioning,

				Document = this.Document,
				Style = this.Style
			};
		}

		/// <summary>
		/// Fills only what this instance leaves unset, so existing values win.
		/// TableStyleOptions.None and a band size of 1 count as unset, so an explicit 1 here cannot
		/// keep other's value out. For example, RowBandSize 1 here and 2 in other gives 2, while 3
		/// here and 2 in other stays 3. Borders is always combined through its own Merge, and a
		/// FormatRevision taken from other is cloned.
		/// </summary>
		internal void Merge(TableFormatData other)
		{
			if (other == null)
				return;

			//Merge table properties
			if (this.StyleOptions == TableStyleOptions.None && other.StyleOptions != TableStyleOptions.None)
				this.StyleOptions = other.StyleOptions;

			if (this.RowBandSize == 1 && other.RowBandSize != 1)
				this.RowBandSize = other.RowBandSize;

			if (this.ColumnBandSize == 1 && other.ColumnBandSize != 1)
				this.ColumnBandSize = other.ColumnBandSize;

			if (this.Document == null)
				this.Document = other.Document;

			if (this.Style == null)
				this.Style = other.Style;

			if (this.PreferredWidth == null)
				this.PreferredWidth = other.PreferredWidth;

			if (this.Alignment == null)
				this.Alignment = other.Alignment;

			if (this.IndentFromLeft == null)
				this.IndentFromLeft = other.IndentFromLeft;

			if (this.Shading == null)
					this.Shading = other.Shading;

			this.Borders = this.Borders.Merge(other.Borders);

			if (this.Positioning == null)
				this.Positioning = other.Positioning;

			if (this.DefaultCellPadding == null)
				this.DefaultCellPadding = other.DefaultCellPadding;

			if (this.DefaultCellSpacing == null)
				this.DefaultCellSpacing = other.DefaultCellSpacing;

			if (this.AutomaticallyResizeToFitContents == null)
				this.AutomaticallyResizeToFitContents = other.AutomaticallyResizeToFitContents;

			if (this.RightToLeft == null)
				this.RightToLeft = other.RightToLeft;

			if (this.FormatRevision == null)
				this.FormatRevision = other.FormatRevision?.Clone();
		}

		/// <summary>
		/// Document must be non-null when this is read, or the access throws
		/// NullReferenceException.
		/// </summary>
		protected override FlyweightFactory<TableFormatData> FactoryCore { get { return this.Document.FormatCache.TableFormatDataCache; } }

		/// <summary>
		/// Gives the format data of the table's format revision through its flyweight provider, or
		/// null when there is no revision.
		/// </summary>
		public override TableFormatData RevisionFormatData => ((IFlyweightProvider<TableFormatData>)this.FormatRevision)?.Item;
	}
}
