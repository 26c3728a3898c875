/*
 * Holds a table cell's format values as nullable fields, where null means the value is not set at
 * this level, on top of the FormatData flyweight base. Every public setter calls ExceptionIfFrozen
 * before it writes its field. Clone and the resolving Clone build new instances, and Merge fills
 * unset fields from another instance. Equals and GetHashCode both cover Document as well as the
 * format fields, and FactoryCore returns the document's TableCellFormatDataCache.
 */
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.StyleImplementation
{
	internal sealed class TableCellFormatData : FormatData<TableCellFormatData>
	{
		private  TableWidth? preferredWidth;
		private  VerticalAlignment? verticalAlignment;
		private  Padding? padding;
		private  bool? wrapText;
		private  bool? fitText;
		private  MultipleBordersData borders;
		private  ShadingData? shading;
		private  TableCellTextDirection? textDirection;
		private  bool? hideMark;
		private  Revision revision;
		private  TableCellFormatRevision cellFormatRevision;

		/// <summary>
		/// A cell format has no style of its own: the getter always returns null and the setter
		/// discards the value.
		/// </summary>
		protected override Style StyleCore
		{
			get { return null; }
			set { }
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

		public VerticalAlignment? VerticalAlignment
		{
			get { return this.verticalAlignment; }
			set
			{
				this.ExceptionIfFrozen();
				this.verticalAlignment = value;
			}
		}

		public Padding? Padding
		{
			get { return this.padding; }
			set
			{
				this.ExceptionIfFrozen();
				// An empty Padding is stored as null, so it compares and hashes like an unset one,
				// and Merge treats it as unset.
				this.padding = value == null || value.Value.IsEmpty ? (Padding?)null : (Padding)value;
			}
		}

		/// <summary>
		/// Gives the left side only when padding is stored and HasLeft marks that side as set, and
		/// null otherwise; the Top, Right and Bottom getters below follow the same pattern.
		/// </summary>
		public double? PaddingLeft
		{
			get
			{
				if (this.padding != null)
				{
					var p = this.padding.Value;
					if (p.HasLeft)
						return p.Left;
				}

				return null;
			}
		}

		public double? PaddingTop
		{
			get
			{
				if (this.padding != null)
				{
					var p = this.padding.Value;
					if (p.HasTop)
						return p.Top;
				}

				return null;
			}
		}

		public double? PaddingRight
		{
			get
			{
				if (this.padding != null)
				{
					var p = this.padding.Value;
					if (p.HasRight)
						return p.Right;
				}

				return null;
			}
		}

		public double? PaddingBottom
		{
			get
			{
				if (this.padding != null)
				{
					var p = this.padding.Value;
					if (p.HasBottom)
						return p.Bottom;
				}

				return null;
			}
		}

		public bool? WrapText
		{
			get { return this.wrapText; }
			set
			{
				this.ExceptionIfFrozen();
				this.wrapText = value;
			}
		}

		public bool? FitText
		{
			get { return this.fitText; }
			set
			{
				this.ExceptionIfFrozen();
				this.fitText = value;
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

		public ShadingData? Shading
		{
			get { return this.shading; }
			set
			{
				this.ExceptionIfFrozen();
				this.shading = value;
			}
		}

		public TableCellTextDirection? TextDirection
		{
			get { return this.textDirection; }
			set
			{
				this.ExceptionIfFrozen();
				this.textDirection = value;
			}
		}

		public bool? HideMark
		{
			get { return this.hideMark; }
			set
			{
				this.ExceptionIfFrozen();
				this.hideMark = value;
			}
		}

		public Revision CellRevision
		{
			get { return this.revision; }
			set
			{
				this.ExceptionIfFrozen();
				this.revision = value;
			}
		}

		public TableCellFormatRevision CellFormatRevision
		{
			get { return this.cellFormatRevision; }
			set
			{
				this.ExceptionIfFrozen();
				this.cellFormatRevision = value;
			}
		}

		/// <summary>
		/// Reads through Document, so Document must be non-null when this is read or the access
		/// throws NullReferenceException.
		/// </summary>
		protected override FlyweightFactory<TableCellFormatData> FactoryCore { get { return this.Document.FormatCache.TableCellFormatDataCache; } }

		/// <summary>
		/// Gives the format data held by the cell format revision through its flyweight provider
		/// interface; with no revision the null-conditional yields null.
		/// </summary>
		public override TableCellFormatData RevisionFormatData => ((IFlyweightProvider<TableCellFormatData>)this.cellFormatRevision)?.Item;

		/// <summary>
		/// Copies every field through the setters, so Padding is normalised again. The two revision
		/// objects are cloned rather than shared, while Borders, Shading and the other values are
		/// assigned as they stand.
		/// </summary>
		public override TableCellFormatData Clone()
		{
			return new TableCellFormatData
			{
				Document = this.Document,
				PreferredWidth = this.PreferredWidth,
				VerticalAlignment = this.VerticalAlignment,
				Padding = this.Padding,
				WrapText = this.WrapText,
				FitText = this.FitText,
				Borders = this.Borders,
				Shading = this.Shading,
				TextDirection = this.TextDirection,
				HideMark = this.HideMark,
				CellFormatRevision = this.CellFormatRevision?.Clone(),
				CellRevision = this.CellRevision?.Clone()
			};
		}

		/// <summary>
		/// With resolveValues false this is the plain Clone. Otherwise the scalar values and cloned
		/// revisions come from source, while Borders, Shading and Document are kept from this
		/// instance.
		/// </summary>
		public TableCellFormatData Clone(bool resolveValues, TableCellFormat source)
		{
			if (!resolveValues)
				return this.Clone();

			return new TableCellFormatData
			{
				PreferredWidth = source.PreferredWidth,
				VerticalAlignment = source.VerticalAlignment,
				Padding = source.Padding,
				WrapText = source.WrapText,
				FitText = source.FitText,
				TextDirection = source.TextDirection,
				HideMark = source.HideMark,
				CellFormatRevision = source.CellFormatRevision?.Clone(),
				CellRevision = source.CellRevision?.Clone(),

				//Directly set the values since their Document properties are already resolved
				Borders = this.Borders,
				Shading = this.Shading,

				Document = this.Document
			};
		}

		/// <summary>
		/// XORs the hashes of Document and every format field. GetSafeHashCode maps null to 0, and
		/// that includes an unset nullable, which boxes to null.
		/// </summary>
		public override int GetHashCode()
		{
			return
				GetSafeHashCode(this.Document) ^
				GetSafeHashCode(this.PreferredWidth) ^
				GetSafeHashCode(this.VerticalAlignment) ^
				GetSafeHashCode(this.Padding) ^
				GetSafeHashCode(this.WrapText) ^
				GetSafeHashCode(this.FitText) ^
				GetSafeHashCode(this.Borders) ^
				GetSafeHashCode(this.Shading) ^
				GetSafeHashCode(this.TextDirection) ^
				GetSafeHashCode(this.HideMark) ^
				GetSafeHashCode(this.cellFormatRevision) ^
				GetSafeHashCode(this.revision);
		}

		/// <summary>
		/// Fills each unset field of this instance from other, so values already present win.
		/// Padding is merged side by side when both instances have one, and Borders is always
		/// combined through MultipleBordersData.Merge. Revisions taken from other are cloned, so
		/// the two instances never share them. Because it writes through the setters, calling it on
		/// a frozen instance goes through ExceptionIfFrozen.
		/// </summary>
		public void Merge(TableCellFormatData other)
		{
			if (other == null)
				return;

			//Merge Padding
			if (this.Padding == null)
				this.Padding = other.Padding;
			else if (other.Padding != null)
			{
				// Merge returns the merged copy of the struct, which is stored back.
				var p = (Padding)this.Padding;
				this.Padding = p.Merge(other.Padding.Value);
			}

			if (this.Document == null)
				this.Document = other.Document;

			if (this.PreferredWidth == null)
				this.PreferredWidth = other.PreferredWidth;

			if (this.VerticalAlignment == null)
				this.VerticalAlignment = other.VerticalAlignment;

			if (this.WrapText == null)
				this.WrapText = other.WrapText;

			if (this.FitText == null)
				this.FitText = other.FitText;

			this.Borders = this.Borders.Merge(other.borders);

			if (this.Shading == null)
				this.Shading = other.Shading;

			if (this.TextDirection == null)
				this.TextDirection = other.TextDirection;

			if (this.HideMark == null)
				this.HideMark = other.HideMark;

			if (this.CellFormatRevision == null)
				this.CellFormatRevision = other.CellFormatRevision?.Clone();

			if (this.CellRevision == null)
				this.CellRevision = other.CellRevision?.Clone();
		}

		private static int GetSafeHashCode(object obj)
		{
			return obj == null ? 0 : obj.GetHashCode();
		}

		/// <summary>
		/// Adds a Document match on top of the field-by-field structural compare.
		/// </summary>
		public override bool Equals(TableCellFormatData item)
		{
			return this.StructurallyEquals(item) && this.Document == item.Document;
		}

		/// <summary>
		/// Compares every format field but not Document, and a null item gives false. Revisions go
		/// through the static object.Equals, so two null revisions count as equal.
		/// </summary>
		internal bool StructurallyEquals(TableCellFormatData item)
		{
			return item != null &&
				this.PreferredWidth == item.PreferredWidth &&
				this.VerticalAlignment == item.VerticalAlignment &&
				this.Padding == item.Padding &&
				this.WrapText == item.WrapText &&
				this.FitText == item.FitText &&
				this.Borders == item.Borders &&
				this.Shading == item.Shading &&
				this.TextDirection == item.TextDirection &&
				this.HideMark == item.HideMark &&
				Equals(this.CellFormatRevision, item.CellFormatRevision) &&
				Equals(this.CellRevision, item.CellRevision);
		}
	}
}
