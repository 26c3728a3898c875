using External.Fixed.Structure;
namespace RalsaLin.Document.Tables
{
	using System;
	using System.Diagnostics;
	using System.Linq;
	using InteropDocument = RalsaLin.Document;
	using InteropDocumentStyleImplementation = RalsaLin.Document.StyleImplementation;
	using InteropDocumentTracking = RalsaLin.Document.Tracking;
	using InteropDocumentUtilitiesFlyweight = RalsaLin.Document.Utilities.Flyweight;

	/// <summary>
	/// Provides properties to modify the format of a <see cref="TableCell"/>.
	/// </summary>
	/// <remarks>
	/// TableCellFormat is a flyweight. Two TableCellFormat objects reference the same table cell format data
	/// if their properties are the same.
	/// </remarks>
	public sealed class TableCellFormat : Format
	{
		/// <summary>
		/// Must equal the length of supportedBorderTypes. Border indices 0 to 7 are used into both
		/// that array and the stored borders.
		/// </summary>
		private const int SupportedBorderCount = 8;

		/// <summary>
		/// The order matters. A type's position here is the index into the stored borders array, so
		/// reordering changes which stored border each type reads.
		/// </summary>
		private static readonly SingleBorderType[] supportedBorderTypes = new SingleBorderType[]
        {
            SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right,
            SingleBorderType.InsideHorizontal, SingleBorderType.InsideVertical, SingleBorderType.DiagonalDown, SingleBorderType.DiagonalUp
        };
		/// <summary>
		/// This shared eight-slot set stands in when a cell has no borders stored yet, so the
		/// border setter always receives a full-length array.
		/// </summary>
		private static readonly InteropDocumentStyleImplementation.MultipleBordersData emptyBordersData = new InteropDocumentStyleImplementation.MultipleBordersData(SupportedBorderCount);

		/// <summary>
		/// There is one resolver per border index. They are built once and shared by all instances,
		/// so Borders lookups create no new resolvers.
		/// </summary>
		private static readonly TableCellBorderResolver[] borderResolvers =
			Enumerable.Range(0, SupportedBorderCount)
				.Select(i => new TableCellBorderResolver(i))
				.ToArray();

		private InteropDocumentStyleImplementation.IFormatProvider<InteropDocumentStyleImplementation.TableCellFormatData> provider;
		private MultipleBorders borders;

		/// <summary>
		/// Create a new <see cref="TableCellFormat"/> instance.
		/// </summary>
		public TableCellFormat()
			: this(new InteropDocumentStyleImplementation.TableCellFormatData())
		{
		}

		/// <summary>
		/// The provider supplies the shared format data. It is rejected when null because every
		/// getter and setter goes through it.
		/// </summary>
		internal TableCellFormat(InteropDocumentStyleImplementation.IFormatProvider<InteropDocumentStyleImplementation.TableCellFormatData> provider)
		{
			if (provider == null)
				throw new ArgumentNullException("provider");

			this.provider = provider;
		}

		/// <summary>
		/// This reads the provider's current data, which may be a different object after any setter
		/// runs.
		/// </summary>
		internal InteropDocumentStyleImplementation.TableCellFormatData Data => provider.Item;

		/// <summary>
		/// Gets the document that owns this format.
		/// </summary>
		protected override InteropDocument.DocumentModel DocumentCore => Data.Document;

		internal void SetOwner(InteropDocumentStyleImplementation.IFormatProvider<InteropDocumentStyleImplementation.TableCellFormatData> parent, ref InteropDocumentStyleImplementation.TableCellFormatData tableCellFormatDataField)
		{
			SetOwner(parent, ref provider, ref tableCellFormatDataField);
		}

		/// <summary>
		/// Writes go through ExecuteModify instead of mutating Data directly, because the data
		/// object may be shared by other formats with equal values.
		/// </summary>
		private void SetProperty(Action<InteropDocumentStyleImplementation.TableCellFormatData> action)
		{
			InteropDocumentUtilitiesFlyweight.FlyweightUtilities.ExecuteModify(provider, action);
		}

		/// <summary>
		/// Gets or sets the preferred width of the <see cref="TableCell"/>.
		/// </summary>
		/// <remarks>
		/// The default value is <see cref="TableWidth.Auto"/>.
		/// </remarks>
		public TableWidth PreferredWidth
		{
			// When no width resolves, a zero width in Auto units is returned.
			get { return ResolveValue(data => data.PreferredWidth) ?? new TableWidth(0, TableWidthUnit.Auto); }
			set { SetProperty(data => data.PreferredWidth = value); }
		}

		/// <summary>
		/// Gets or sets vertical alignment of the text within the <see cref="TableCell"/>.
		/// </summary>
		/// <exception cref="System.InvalidOperationException">Table cell supports only top, center and bottom vertical alignments.</exception>
		/// <remarks>
		/// Vertical alignment can be Top, Center or Bottom.
		/// The default value is <see cref="TablesDefaultSettings.CellVerticalAlignment"/>.
		/// </remarks>
		public VerticalAlignment VerticalAlignment
		{
			get { return ResolveValue(data => data.VerticalAlignment) ?? VerticalAlignment.Top; }
			set
			{
				// Only three alignments are accepted. Any other value throws before the shared
				// data is modified.
				if (value != VerticalAlignment.Top && value != VerticalAlignment.Center && value != VerticalAlignment.Bottom)
					throw new InvalidOperationException("Table cell supports only top, center and bottom vertical alignments.");

				SetProperty(data => data.VerticalAlignment = value);
			}
		}

		/// <summary>
		/// Gets or sets the amount of space between the content of <see cref="TableCell"/> and its borders.
		/// </summary>
		/// <remarks>
		/// The default value is <see cref=" TableOverrideFormat.DefaultCellPaddingLeft"/>,
		/// <see cref=" TableOverrideFormat.DefaultCellPaddingTop"/>,
		/// <see cref=" TableOverrideFormat.DefaultCellPaddingRight"/>,
		/// <see cref=" TableOverrideFormat.DefaultCellPaddingBottom"/>.
		/// </remarks>
		public Padding Padding
		{
			// Each side resolves on its own, so a side not set on the cell falls back to its own
			// default independently of the others.
			get { return new Padding(PaddingLeft, PaddingTop, PaddingRight, PaddingBottom); }
			set { SetProperty(data => data.Padding = value); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double PaddingLeft => ResolveValue(data => data.PaddingLeft) ?? DefaultCellPaddingLeft;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double PaddingTop => ResolveValue(data => data.PaddingTop) ?? DefaultCellPaddingTop;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double PaddingRight => ResolveValue(data => data.PaddingRight) ?? DefaultCellPaddingRight;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double PaddingBottom => ResolveValue(data => data.PaddingBottom) ?? DefaultCellPaddingBottom;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double DefaultCellPaddingLeft
		{
			get
			{
				// Row and table defaults apply only when the provider is a cell attached to a row.
				// Otherwise the default is zero.
				TableCell tableCell = provider as TableCell;
				if (tableCell != null && tableCell.Parent != null)
				{
					// The row's override value, when present, takes precedence over the table's
					// default padding for this side.
					InteropDocumentStyleImplementation.TableOverrideFormatData overrideFormat = ((InteropDocumentUtilitiesFlyweight.IFlyweightProvider<InteropDocumentStyleImplementation.TableOverrideFormatData>)tableCell.Parent).Item;

					if (overrideFormat != null)
					{
						if (overrideFormat.DefaultCellPaddingLeft.HasValue)
							return overrideFormat.DefaultCellPaddingLeft.Value;
					}

					// A row that is not in a table yields zero.
					Table table = tableCell.Parent.Parent;
					return table == null ? 0.0f : table.TableFormat.DefaultCellPaddingLeft;
				}

				return 0.0f;
			}
		}
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double DefaultCellPaddingTop
		{
			get
			{
				// The same lookup order as the left side applies: the row override, then the
				// table, then zero.
				TableCell tableCell = provider as TableCell;
				if (tableCell != null && tableCell.Parent != null)
				{
					InteropDocumentStyleImplementation.TableOverrideFormatData overrideFormat = ((InteropDocumentUtilitiesFlyweight.IFlyweightProvider<InteropDocumentStyleImplementation.TableOverrideFormatData>)tableCell.Parent).Item;

					if (overrideFormat != null)
					{
						if (overrideFormat.DefaultCellPaddingTop.HasValue)
							return overrideFormat.DefaultCellPaddingTop.Value;
					}

					Table table = tableCell.Parent.Parent;
					return table == null ? 0.0f : table.TableFormat.DefaultCellPaddingTop;
				}

				return 0.0f;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double DefaultCellPaddingRight
		{
			get
			{
				// The same lookup order as the left side applies: the row override, then the
				// table, then zero.
				TableCell tableCell = provider as TableCell;
				if (tableCell != null && tableCell.Parent != null)
				{
					InteropDocumentStyleImplementation.TableOverrideFormatData overrideFormat = ((InteropDocumentUtilitiesFlyweight.IFlyweightProvider<InteropDocumentStyleImplementation.TableOverrideFormatData>)tableCell.Parent).Item;

					if (overrideFormat != null)
					{
						if (overrideFormat.DefaultCellPaddingRight.HasValue)
							return overrideFormat.DefaultCellPaddingRight.Value;
					}

					Table table = tableCell.Parent.Parent;
					return table == null ? 0.0f : table.TableFormat.DefaultCellPaddingRight;
				}

				return 0.0f;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		double DefaultCellPaddingBottom
		{
			get
			{
				// The same lookup order as the left side applies: the row override, then the
				// table, then zero.
				TableCell tableCell = provider as TableCell;
				if (tableCell != null && tableCell.Parent != null)
				{
					InteropDocumentStyleImplementation.TableOverrideFormatData overrideFormat = ((InteropDocumentUtilitiesFlyweight.IFlyweightProvider<InteropDocumentStyleImplementation.TableOverrideFormatData>)tableCell.Parent).Item;
					if (overrideFormat != null)
					{
						if (overrideFormat.DefaultCellPaddingBottom.HasValue)
							return overrideFormat.DefaultCellPaddingBottom.Value;
					}

					Table table = tableCell.Parent.Parent;
					return table == null ? 0.0f : table.TableFormat.DefaultCellPaddingBottom;
				}

				return 0.0f;
			}
		}

		/// <summary>
		/// Gets or sets whether the text in the <see cref="TableCell"/> will wrap at the end of the line
		/// or extends past the right border of the <see cref="TableCell"/>.
		/// </summary>
		/// <remarks>
		/// The default value is <b>true</b>.
		/// </remarks>
		public bool WrapText
		{
			get { return ResolveValue(data => data.WrapText) ?? true; }
			set { SetProperty(data => data.WrapText = value); }
		}

		/// <summary>
		/// Gets or sets whether the text in the <see cref="TableCell"/> is scaled so that its horizontal size fits within the cell.
		/// </summary>
		/// <remarks>
		/// Fit Text can be used in lieu of text wrapping. Fit text will scale the text up and down to maintain the same height.
		/// If combined with text wrap it will scale the text up and down to maintain the same text size against a varying cell width.
		/// The default value is <b>false</b>.
		/// </remarks>
		public bool FitText
		{
			get { return (ResolveValue(data => data.FitText) ?? false); }
			set { SetProperty(data => data.FitText = value); }
		}

		/// <summary>
        /// Gets the borders of the <see cref="TableCell"/>.
        /// </summary>
		/// <remarks>
		/// <para>The default values of the border properties are:</para>
		/// 
		/// <table>
		/// <tr><td>All Paired Borders Thickness</td><td><see cref="TablesDefaultSettings.AllPairedBordersThickness"/></td></tr>
		/// <tr><td>All Paired Borders Color</td><td><see cref="TablesDefaultSettings.AllPairedBordersColor"/></td></tr>
		/// <tr><td>Border Line Style</td><td><see cref="TablesDefaultSettings.BorderLineStyle"/></td></tr>
		/// <tr><td>Diagonal Border Line Style</td><td><see cref="TablesDefaultSettings.DiagonalBorderLineStyle"/></td></tr>
		/// </table>
		/// 
		/// </remarks>
		public MultipleBorders Borders
		{
			get
			{
				// The borders object is created lazily and cached. It reads and writes through
				// this format's provider.
				if (borders == null)
					borders = new MultipleBorders(provider, supportedBorderTypes,
						i => ResolveValue(borderResolvers[i].Resolve),
						bordersDataSetter => InteropDocumentUtilitiesFlyweight.FlyweightUtilities.ExecuteModify(provider,
							data => data.Borders = bordersDataSetter(data.Borders.Length == 0 ? emptyBordersData : data.Borders)));
				return borders;
			}
		}

		/// <summary>
		/// Gets or sets the cell's background color.
		/// Returns <b>Color.Empty</b> if the cell has background is transparent.
		/// </summary>
		/// <remarks>
		/// The default value is <b>Color.Empty</b>.
		/// </remarks>
		public Color BackgroundColor
		{
			get
			{
				// Both a missing shading and shading without a color resolve to Color.Empty.
				return ResolveValue(data => data.Shading.HasValue ? data.Shading.Value.Color : default(Color?)) ?? Color.Empty;
			}
			set
			{
				// Existing shading keeps its other values and changes only the color. Without
				// shading, a new shading holding only the color is created.
				SetProperty(data => data.Shading = data.Shading.HasValue ? data.Shading.Value.SetColor(value) :
					new InteropDocumentStyleImplementation.ShadingData(null, null, value));
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal InteropDocumentStyleImplementation.ShadingData? Shading
		{
			set { SetProperty(data => data.Shading = value); }
		}

		/// <summary>
		/// Gets or sets the table cell text direction.
		/// </summary>
		/// <remarks>
		/// The default value is <see cref="TablesDefaultSettings.TextDirection"/>.
		/// </remarks>
		public TableCellTextDirection TextDirection
		{
			// An unresolved direction returns the enum's default value.
			get { return ResolveValue(data => data.TextDirection).GetValueOrDefault(); }
			set { SetProperty(data => data.TextDirection = value); }
		}

		internal bool HideMark
		{
			get { return ResolveValue(data => data.HideMark) ?? false; }
			set { SetProperty(data => data.HideMark = value); }
		}

		internal InteropDocumentTracking.Revision CellRevision
		{
			get { return ResolveValue(data => data.CellRevision); }
			set { SetProperty(data => data.CellRevision = value); }
		}

		internal InteropDocumentTracking.TableCellFormatRevision CellFormatRevision
		{
			get { return ResolveValue(data => data.CellFormatRevision); }
			set { SetProperty(data => data.CellFormatRevision = value); }
		}

		/// <summary>
		/// Clears formatting of <see cref="TableCell"/>.
		/// </summary>
		public override void ClearFormatting()
		{
			// A standalone data provider is replaced with fresh, empty data. An attached provider
			// has its item cleared, so values resolve from inherited sources again.
			if (provider is InteropDocumentStyleImplementation.TableCellFormatData)
				provider = new InteropDocumentStyleImplementation.TableCellFormatData();
			else
				provider.Item = null;
		}

		/// <summary>
		/// Determines whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="obj"></param>
		/// <returns></returns>
		public override bool Equals(object obj)
		{
			// Equality is reference identity of the shared provider, as defined by operator ==.
			return this == obj as TableCellFormat;
		}

		internal bool ResolvedEquals(TableCellFormat item)
		{
			// This compares resolved values rather than provider identity. Borders are compared by
			// stored data, not by resolved values.
			return item != null &&
				BackgroundColor == item.BackgroundColor &&
				Data.Borders == item.Data.Borders &&
				DefaultCellPaddingBottom == item.DefaultCellPaddingBottom &&
				DefaultCellPaddingLeft == item.DefaultCellPaddingLeft &&
				DefaultCellPaddingRight == item.DefaultCellPaddingRight &&
				DefaultCellPaddingTop == item.DefaultCellPaddingTop &&
				FitText == item.FitText &&
				HideMark == item.HideMark &&
				Padding == item.Padding &&
				PaddingBottom == item.PaddingBottom &&
				PaddingLeft == item.PaddingLeft &&
				PaddingRight == item.PaddingRight &&
				PaddingTop == item.PaddingTop &&
				PreferredWidth == item.PreferredWidth &&
				TextDirection == item.TextDirection &&
				VerticalAlignment == item.VerticalAlignment &&
				WrapText == item.WrapText;
		}

		/// <summary>
		/// Serves as a hash function for a <see cref="TableCellFormat"/> object.
		/// </summary>
		/// <returns></returns>
		public override int GetHashCode()
		{
			// This matches operator ==, which compares providers by reference.
			return provider.GetHashCode();
		}

		/// <summary>
		/// Tests whether two specified <see cref="TableCellFormat"/> structures are equivalent.
		/// </summary>
		/// <param name="first"></param>
		/// <param name="second"></param>
		/// <returns></returns>
		public static bool operator ==(TableCellFormat first, TableCellFormat second)
		{
			// Two null references are equal. A null and a non-null are not.
			return object.ReferenceEquals(first, second) ||
				(!object.ReferenceEquals(first, null) && !object.ReferenceEquals(second, null) && object.ReferenceEquals(first.provider, second.provider));
		}

		/// <summary>
		/// Tests whether the specified <see cref="TableCellFormat"/> structures are not equivalent.
		/// </summary>
		/// <param name="first"></param>
		/// <param name="second"></param>
		/// <returns></returns>
		public static bool operator !=(TableCellFormat first, TableCellFormat second)
		{
			return !(first == second);
		}

		/// <summary>
		/// Creates an exact copy this <see cref="TableCellFormat"/> object that is not a flyweight.
		/// </summary>
		/// <returns></returns>
		public TableCellFormat Clone()
		{
			return Clone(false);
		}

		/// <summary>
		/// Creates an exact copy this <see cref="TableCellFormat"/> object that is not a flyweight.
		/// Optionally resolves inherited values.
		/// </summary>
		/// <param name="resolveValues">If true, the cloned <see cref="TableCellFormat"/> is independent of any range.</param>
		/// <returns>Cloned <see cref="TableCellFormat"/>.</returns>
		public TableCellFormat Clone(bool resolveValues)
		{
			// Clearing Document detaches the copy from any document model.
			InteropDocumentStyleImplementation.TableCellFormatData data = Data.Clone(resolveValues, this);
			data.Document = null;
			return new TableCellFormat(data);
		}

		internal void Merge(TableCellFormat other)
		{
			InteropDocumentStyleImplementation.TableCellFormatData otherData = other.Data;
			SetProperty(data => data.Merge(otherData));
		}

		T ResolveValue<T>(Func<InteropDocumentStyleImplementation.TableCellFormatData, T> resolverFunc)
		{
			T result;
			// An unresolved value yields default(T), which the nullable getters map to their
			// documented defaults.
			return provider.TryResolve(resolverFunc, out result) ? result : default(T);
		}

		/// <summary>
		/// Resolves a table cell border by its index.
		/// </summary>
		/// <remarks>
		/// The index refers to the supported border types of <see cref="TableCellFormat"/>.
		/// </remarks>
		internal class TableCellBorderResolver
		{
			private readonly int borderIndex;

			public TableCellBorderResolver(int borderIndex)
			{
				this.borderIndex = borderIndex;
			}

			public SingleBorderType BorderType
			{
				get { return supportedBorderTypes[borderIndex]; }
			}

			public SingleBorder? Resolve(InteropDocumentStyleImplementation.TableCellFormatData data)
			{
				// An empty stored array means no border of any type is set.
				return data.Borders.Length != 0 ? data.Borders[borderIndex] : (SingleBorder?) null;
			}
		}
	}
}
