/*
 * Exposes table formatting as a facade over a TableFormatData object reached through an
 * IFormatProvider, so several formats can share one data instance. Every getter reads through
 * ResolveValue, which asks the provider to resolve a value and then applies a fallback when none
 * is found. Every setter goes through FlyweightUtilities.ExecuteModify on the same provider.
 * Borders and Positioning are helper objects created on first use; they read and write through
 * delegates into that provider. Format equality means sharing the same provider, while
 * ResolvedEquals compares resolved values. TableOverrideFormat follows the same pattern with fewer
 * members, and TableMetadata holds a table's title and description.
 */
#region Using Directives

using System;
using System.Diagnostics;
using System.Linq;

using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;

#endregion

namespace RalsaLin.Office.Document.Tables
{
	#region TableFormat

	public sealed class TableFormat : Format
	{
		#region Static Fields

		/// <summary>
		/// Six border kinds; a border index from MultipleBorders is used to index into the stored
		/// borders array.
		/// </summary>
		internal static readonly SingleBorderType[] supportedBorderTypes =
		{
			SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom,
			SingleBorderType.Right, SingleBorderType.InsideHorizontal, SingleBorderType.InsideVertical
		};
		/// <summary>
		/// Sized 6 to match supportedBorderTypes. It is handed to the border setter when the stored
		/// array is empty, so the setter always has data to transform. TableOverrideFormat uses it
		/// too.
		/// </summary>
		internal static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(6);
		/// <summary>
		/// Used when no positioning resolves, both for reads and as the starting value for writes,
		/// so neither path sees null.
		/// </summary>
		private static readonly TablePositioningData emptyPositoningData = new TablePositioningData();

		#endregion

		#region Fields

		/// <summary>
		/// The only route to the data; ClearFormatting and SetOwner can replace this field.
		/// </summary>
		internal IFormatProvider<TableFormatData> provider;
		/// <summary>
		/// Created on the first call to the Positioning getter and reused after that; Borders is
		/// cached the same way.
		/// </summary>
		TablePositioning positioning;
		MultipleBorders borders;

		#endregion

		#region Properties

		internal TableFormatData Data { get { return provider.Item; } }

		protected override DocumentModel DocumentCore { get { return Data.Document; } }

		#endregion

		/// <summary>
		/// A new TableFormatData serves as its own provider, which is the case ClearFormatting
		/// checks for with "is TableFormatData".
		/// </summary>
		public TableFormat()
			: this(new TableFormatData())
		{
		}

		internal TableFormat(IFormatProvider<TableFormatData> provider)
		{
			if (provider == null)
				throw new ArgumentNullException("provider");
			this.provider = provider;
		}

		#region SetOwner

		/// <summary>
		/// Passes the provider field by ref so the base SetOwner can swap it for the parent's
		/// provider.
		/// </summary>
		internal void SetOwner(IFormatProvider<TableFormatData> parent, ref TableFormatData tableFormatDataField)
		{
			SetOwner(parent, ref provider, ref tableFormatDataField);
		}

		#endregion

		#region Properties

		public TableStyle Style
		{
			get { return Data.Style; }
			set
			{
				// The check runs before any modification, so a rejected style leaves the data
				// unchanged.
				CheckStyleSetting(value);
				SetProperty(data => data.Style = value);
			}
		}
		public TableStyleOptions StyleOptions
		{
			get { return Data.StyleOptions; }
			set
			{
				SetProperty(data => data.StyleOptions = value);
			}
		}

		public int RowBandSize
		{
			get { return Data.RowBandSize; }
			set
			{
				// Zero is allowed; a negative value throws before the data is touched.
				if (value < 0)
					throw new ArgumentOutOfRangeException("value", value, "Row/column banding size must be equal or greater than zero.");
				SetProperty(data => data.RowBandSize = value);
			}
		}
		public int ColumnBandSize
		{
			get { return Data.ColumnBandSize; }
			set
			{
				if (value < 0)
					throw new ArgumentOutOfRangeException("value", value, "Row/column banding size must be equal or greater than zero.");
				SetProperty(data => data.ColumnBandSize = value);
			}
		}

		public TableWidth PreferredWidth
		{
			// An unresolved width becomes a width of 0 with the Auto unit, so the getter never
			// returns null.
			get { return ResolveValue(data => data.PreferredWidth) ?? new TableWidth(0, TableWidthUnit.Auto); }
			set { SetProperty(data => data.PreferredWidth = value); }
		}
		public HorizontalAlignment Alignment
		{
			get { return ResolveValue(data => data.Alignment) ?? default(HorizontalAlignment); }
			set
			{
				// Any other alignment throws InvalidOperationException rather than an argument
				// exception.
				if (value != HorizontalAlignment.Left && value != HorizontalAlignment.Center && value != HorizontalAlignment.Right)
					throw new InvalidOperationException("Table supports only Left, Center and Right horizontal alignment.");
				SetProperty(data => data.Alignment = value);
			}
		}
		public double IndentFromLeft
		{
			get { return ResolveValue(data => data.IndentFromLeft) ?? 0; }
			set { SetProperty(data => data.IndentFromLeft = value); }
		}
		public Color BackgroundColor
		{
			// Missing shading and an unresolved value both yield Color.Empty.
			get { return ResolveValue(data => data.Shading == null ? (Color?)null : data.Shading.Value.Color) ?? Color.Empty; }
			set
			{
				// If shading exists, only its color is replaced through SetColor and its other
				// parts are kept; otherwise a new ShadingData is built with nulls and this color.
				SetProperty(data => data.Shading = data.Shading != null ? data.Shading.Value.SetColor(value) : new ShadingData(null, null, value));
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal ShadingData? Shading
		{
			// Write-only setter that replaces the whole shading value, not just the color.
			set { SetProperty(data => data.Shading = value); }
		}

		public MultipleBorders Borders
		{
			get
			{
				if (borders == null)
				{
					// The reader returns null for every index while the stored array is empty. The
					// writer passes the current data, or emptyBordersData when the array is empty,
					// to bordersDataSetter and stores the result.
					borders = new MultipleBorders(provider, supportedBorderTypes,
						borderIndex => ResolveValue(data => data.Borders.Length != 0 ? (SingleBorder?)data.Borders[borderIndex] : (SingleBorder?)null),
						bordersDataSetter => FlyweightUtilities.ExecuteModify(provider, data =>
							data.Borders = bordersDataSetter(data.Borders.Length == 0 ? emptyBordersData : data.Borders)));
				}
				return borders;
			}
		}

		/// <summary>
		/// Needed because Positioning reads fall back to empty data and never return null, so they
		/// cannot show whether positioning was set.
		/// </summary>
		internal bool HasTablePositioning { get { return ResolveValue(data => data.Positioning) != null; } }
		public TablePositioning Positioning
		{
			get
			{
				if (positioning == null)
				{
					// Same read and write pattern as Borders, with emptyPositoningData replacing a
					// null value.
					positioning = new TablePositioning(provider, () => ResolveValue(data => data.Positioning) ?? emptyPositoningData,
						positioningDataSetter => FlyweightUtilities.ExecuteModify(provider, data =>
							data.Positioning = positioningDataSetter(data.Positioning ?? emptyPositoningData)));
				}
				return positioning;
			}
		}

		public Padding DefaultCellPadding
		{
			// The setter writes one Padding, but the getter rebuilds it from four separately
			// resolved sides, each defaulting to 0.
			get { return new Padding(DefaultCellPaddingLeft, DefaultCellPaddingTop, DefaultCellPaddingRight, DefaultCellPaddingBottom); }
			set { SetProperty(data => data.DefaultCellPadding = value); }
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double DefaultCellPaddingLeft { get { return ResolveValue(data => data.DefaultCellPaddingLeft) ?? default(double); } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double DefaultCellPaddingTop { get { return ResolveValue(data => data.DefaultCellPaddingTop) ?? default(double); } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double DefaultCellPaddingRight { get { return ResolveValue(data => data.DefaultCellPaddingRight) ?? default(double); } }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double DefaultCellPaddingBottom { get { return ResolveValue(data => data.DefaultCellPaddingBottom) ?? default(double); } }

		public double DefaultCellSpacing
		{
			get { return ResolveValue(data => data.DefaultCellSpacing) ?? default(double); }
			set { SetProperty(data => data.DefaultCellSpacing = value); }
		}
		/// <summary>
		/// The DefaultCellSpacing getter returns 0 both when the value is unset and when it is set
		/// to 0; this property tells the two apart.
		/// </summary>
		internal bool HasDefaultCellSpacing { get { return ResolveValue(data => data.DefaultCellSpacing) != null; } }

		public bool AutomaticallyResizeToFitContents
		{
			// An unresolved value defaults to true.
			get { return ResolveValue(data => data.AutomaticallyResizeToFitContents) ?? true; }
			set { SetProperty(data => data.AutomaticallyResizeToFitContents = value); }
		}
		public bool RightToLeft
		{
			get { return ResolveValue(data => data.RightToLeft) ?? false; }
			set { SetProperty(data => data.RightToLeft = value); }
		}

		internal TableFormatRevision FormatRevision
		{
			get { return ResolveValue(data => data.FormatRevision) ?? null; }
			set { SetProperty(data => data.FormatRevision = value); }
		}

		#endregion

		internal void SetTableGridStyle()
		{
			// Looks for a style of type Table named "Table Grid", ignoring case.
			var tableGridStyle = (TableStyle)Document.Styles.FirstOrDefault(s => s.StyleType == StyleType.Table && s.Name.Equals("Table Grid", StringComparison.OrdinalIgnoreCase));
			// If none is found, one is created from the TableGrid template and added to the
			// document's styles before it is assigned.
			if (tableGridStyle == null)
				Document.Styles.Add(tableGridStyle = (TableStyle)global::RalsaLin.Office.Document.Style.CreateStyle(StyleTemplateType.TableGrid, Document));
			this.Style = tableGridStyle;
			// Turns on FirstRow, FirstColumn and BandedRows and replaces any earlier options.
			StyleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
		}

		/// <summary>
		/// Shared path for all writes, so each change goes through ExecuteModify on the current
		/// provider.
		/// </summary>
		void SetProperty(Action<TableFormatData> action)
		{
			FlyweightUtilities.ExecuteModify(provider, action);
		}

		#region IFormattingSource Members

		public override void ClearFormatting()
		{
			// If the format owns its data, it gets fresh data; otherwise the shared provider's
			// item is set to null.
			if (provider is TableFormatData)
				provider = new TableFormatData();
			else
				provider.Item = null;
		}

		#endregion

		#region Equals

		public override bool Equals(object obj)
		{
			// Compares provider identity, not values: two formats with equal values but separate
			// data are unequal.
			return this == obj as TableFormat;
		}

		/// <summary>
		/// Compares values as read through the getters, so two formats that fall back to the same
		/// defaults match. Borders and Positioning are compared on the stored data instead, and
		/// Style is not compared.
		/// </summary>
		internal bool ResolvedEquals(TableFormat item)
		{
			if (item == null)
				return false;

			if (Alignment != item.Alignment)
				return false;
			if (AutomaticallyResizeToFitContents != item.AutomaticallyResizeToFitContents)
				return false;
			if (BackgroundColor != item.BackgroundColor)
				return false;
			if (Data.Borders != item.Data.Borders)
				return false;
			if (ColumnBandSize != item.ColumnBandSize)
				return false;
			if (DefaultCellPadding != item.DefaultCellPadding)
				return false;
			if (DefaultCellPaddingBottom != item.DefaultCellPaddingBottom)
				return false;
			if (DefaultCellPaddingLeft != item.DefaultCellPaddingLeft)
				return false;
			if (DefaultCellPaddingRight != item.DefaultCellPaddingRight)
				return false;
			if (DefaultCellPaddingTop != item.DefaultCellPaddingTop)
				return false;
			if (DefaultCellSpacing != item.DefaultCellSpacing)
				return false;
			if (HasDefaultCellSpacing != item.HasDefaultCellSpacing)
				return false;
			if (HasTablePositioning != item.HasTablePositioning)
				return false;
			if (IndentFromLeft != item.IndentFromLeft)
				return false;
			if (Data.Positioning != item.Data.Positioning)
				return false;
			if (PreferredWidth != item.PreferredWidth)
				return false;
			if (RightToLeft != item.RightToLeft)
				return false;
			if (RowBandSize != item.RowBandSize)
				return false;
			if (StyleOptions != item.StyleOptions)
				return false;

			return true;
		}

		public override int GetHashCode()
		{
			// Hashes the provider, which matches the identity check used by ==.
			return provider.GetHashCode();
		}
		public static bool operator ==(TableFormat first, TableFormat second)
		{
			// Two nulls are equal, one null is unequal, and otherwise the formats are equal only
			// when they share a provider.
			return object.ReferenceEquals(first, second) || (!object.ReferenceEquals(first, null) && !object.ReferenceEquals(second, null) && object.ReferenceEquals(first.provider, second.provider));
		}
		public static bool operator !=(TableFormat first, TableFormat second)
		{
			return !(first == second);
		}

		#endregion

		public TableFormat Clone()
		{
			return Clone(false);
		}

		public TableFormat Clone(bool resolveValues)
		{
			// The clone's Document is cleared, and the new format wraps the clone as its own
			// provider.
			TableFormatData result = (TableFormatData)Data.Clone(resolveValues, this);
			result.Document = null;
			return new TableFormat(result);
		}

		/// <summary>
		/// A failed resolve returns default(T), which is null for the nullable lookups. For
		/// example, an unresolved IndentFromLeft gives null, and the caller's "?? 0" turns it into
		/// 0.
		/// </summary>
		T ResolveValue<T>(Func<TableFormatData, T> resolverFunc)
		{
			T result;
			if (!provider.TryResolve(resolverFunc, out result))
				return default(T);
			else
				return result;
		}
	}
	#endregion

	#region TableMetadata

	public sealed class TableMetadata
	{
		public string Title { get; set; }
		public string Description { get; set; }

		internal TableMetadata()
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsEmpty { get { return string.IsNullOrEmpty(Title) && string.IsNullOrEmpty(Description); } }

		internal TableMetadata Clone()
		{
			return new TableMetadata { Title = Title, Description = Description };
		}
	}

	#endregion

	#region TableOverrideFormat

	/// <summary>
	/// Override format for a table, with the same provider, write and equality design as
	/// TableFormat. It exposes only borders and a write-only default cell padding.
	/// </summary>
	internal sealed class TableOverrideFormat : Format
	{
		#region Fields

		IFormatProvider<TableOverrideFormatData> provider;
		MultipleBorders borders;

		#endregion

		#region Properties

		internal TableOverrideFormatData Data { get { return provider.Item; } }

		protected override DocumentModel DocumentCore { get { return Data.Document; } }

		#endregion

		public TableOverrideFormat()
			: this(new TableOverrideFormatData())
		{
		}

		internal TableOverrideFormat(IFormatProvider<TableOverrideFormatData> provider)
		{
			if (provider == null)
				throw new ArgumentNullException("provider");
			this.provider = provider;
		}

		#region SetOwner

		internal void SetOwner(IFormatProvider<TableOverrideFormatData> parent, ref TableOverrideFormatData tableFormatDataField)
		{
			SetOwner(parent, ref provider, ref tableFormatDataField);
		}

		#endregion

		#region Properties

		public MultipleBorders Borders
		{
			get
			{
				if (borders == null)
				{
					// Reuses TableFormat's border kinds and empty border data, so both classes
					// index borders the same way.
					borders = new MultipleBorders(provider, TableFormat.supportedBorderTypes,
						borderIndex => ResolveValue(data => data.Borders.Length != 0 ? (SingleBorder?)data.Borders[borderIndex] : null),
						bordersDataSetter => FlyweightUtilities.ExecuteModify(provider, data =>
							data.Borders = bordersDataSetter(data.Borders.Length == 0 ? TableFormat.emptyBordersData : data.Borders)));
				}
				return borders;
			}
		}
		public Padding DefaultCellPadding
		{
			set { SetProperty(data => data.DefaultCellPadding = value); }
		}

		#endregion
		void SetProperty(Action<TableOverrideFormatData> action)
		{
			FlyweightUtilities.ExecuteModify(provider, action);
		}

		#region IFormattingSource Members

		public override void ClearFormatting()
		{
			// Same ownership rule as TableFormat.ClearFormatting: own data is replaced, shared
			// data is set to null.
			if (provider is TableOverrideFormatData)
				provider = new TableOverrideFormatData();
			else
				provider.Item = null;
		}

		#endregion

		#region Equals

		public override bool Equals(object obj)
		{
			// Equality means sharing a provider, as in TableFormat.
			return this == obj as TableOverrideFormat;
		}

		public override int GetHashCode()
		{
			return provider.GetHashCode();
		}
		public static bool operator ==(TableOverrideFormat first, TableOverrideFormat second)
		{
			return object.ReferenceEquals(first, second) || (!object.ReferenceEquals(first, null) && !object.ReferenceEquals(second, null) && object.ReferenceEquals(first.provider, second.provider));
		}
		public static bool operator !=(TableOverrideFormat first, TableOverrideFormat second)
		{
			return !(first == second);
		}

		#endregion

		/// <summary>
		/// Returns default(T) on a failed resolve, so Borders reads get null.
		/// </summary>
		T ResolveValue<T>(Func<TableOverrideFormatData, T> resolverFunc)
		{
			T result;
			if (!provider.TryResolve(resolverFunc, out result))
				return default(T);
			else
				return result;
		}
	}

	#endregion
}
