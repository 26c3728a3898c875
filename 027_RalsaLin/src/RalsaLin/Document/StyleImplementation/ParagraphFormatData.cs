/*
 * Stores the directly set paragraph properties of one format as nullable fields, where null means
 * the value is not set at this level. Most setters call ExceptionIfFrozen before writing.
 * Instances are kept in the document's FlyweightFactory returned by FactoryCore, so Equals and
 * GetHashCode cover the stored properties plus Style and Document. Eight boolean properties are
 * packed into one int through BoolToIntCompressor instead of separate fields. Clone builds fresh
 * copies, and Merge fills the unset properties of an unfrozen instance from another one while
 * keeping whatever is already set.
 */
namespace RalsaLin.Document.StyleImplementation {
	using System.Diagnostics;
	using RalsaLin.Document.CustomMarkups;
	using RalsaLin.Document.Drawing;
	using RalsaLin.Document.Tables;
	using RalsaLin.Document.Tracking;
	using RalsaLin.Document.Utilities;
	using RalsaLin.Document.Utilities.Flyweight;

	internal sealed class ParagraphFormatData : FormatData<ParagraphFormatData> {
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly ParagraphFormatData Empty = FlyweightUtilities.CreateEmpty<ParagraphFormatData>();
		/// <summary>
		/// Packed tri-state flags read and written by GetValue and SetValue. Index 0 holds
		/// MirrorIndents and indices 1 to 7 hold the later boolean properties, so comparing this
		/// one int compares all eight at once.
		/// </summary>
		int values;
		ParagraphStyle style;
		HorizontalAlignment? alignment;
		OutlineLevel? outlineLevel;
		double? leftIndentation;
		double? rightIndentation;
		double? specialIndentation;
		double? spaceBefore;
		double? spaceAfter;
		double? lineSpacing;
		bool? spaceAutoBefore;
		bool? spaceAutoAfter;
		LineSpacingRule? lineSpacingRule;
		/// <summary>
		/// This is a struct, so an unset value is a default instance with a null array rather than
		/// a null reference.
		/// </summary>
		MultipleBordersData borders;
		TabStopCollectionData tabs;
		ShadingData? shading;
		object tag;
		bool? suppressAutoHyphens;
		bool? suppressLineNumbers;
		ParagraphFormatRevision formatRevision;
		bool? snapToGrid;
		bool? wordWrap;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool Collapsed;

		public ParagraphStyle Style {
			get { return style; }
			set {
				ExceptionIfFrozen();
				style = value;
			}
		}

		/// <summary>
		/// An auto-property with no frozen check. It is left out of Equals and GetHashCode, while
		/// both Clones and Merge do carry it.
		/// </summary>
		internal bool? JoinBorder { get; set; }

		public object Tag {
			get { return tag; }
			set {
				ExceptionIfFrozen();
				tag = value;
			}
		}

		/// <summary>
		/// Lets the base class read and write the style through the general Style type. Setting a
		/// style that is not a ParagraphStyle fails in the cast.
		/// </summary>
		protected override Style StyleCore {
			get { return this.Style; }
			set { this.Style = (ParagraphStyle)value; }
		}

		public HorizontalAlignment? Alignment {
			get { return alignment; }
			set {
				ExceptionIfFrozen();
				alignment = value;
			}
		}

		public OutlineLevel? OutlineLevel {
			get { return outlineLevel; }
			set {
				ExceptionIfFrozen();
				outlineLevel = value;
			}
		}

		public double? LeftIndentation {
			get { return leftIndentation; }
			set {
				ExceptionIfFrozen();
				leftIndentation = value;
			}
		}

		public double? RightIndentation {
			get { return rightIndentation; }
			set {
				ExceptionIfFrozen();
				rightIndentation = value;
			}
		}

		public double? SpecialIndentation {
			get { return specialIndentation; }
			set {
				ExceptionIfFrozen();
				specialIndentation = value;
			}
		}

		public bool? MirrorIndents {
			get { return GetValue(0); }
			set { SetValue(value, 0); }
		}

		public double? SpaceBefore {
			get { return spaceBefore; }
			set {
				ExceptionIfFrozen();
				spaceBefore = value;
			}
		}

		public double? SpaceAfter {
			get { return spaceAfter; }
			set {
				ExceptionIfFrozen();
				spaceAfter = value;
			}
		}

		public bool? SpaceAutoBefore {
			get { return spaceAutoBefore; }
			set {
				ExceptionIfFrozen();
				spaceAutoBefore = value;
			}
		}

		public bool? SpaceAutoAfter {
			get { return spaceAutoAfter; }
			set {
				ExceptionIfFrozen();
				spaceAutoAfter = value;
			}
		}

		/// <summary>
		/// True when any of the six spacing values is set. Indentation is not counted.
		/// </summary>
		internal bool HasSpacing {
			get { return lineSpacing != null || lineSpacingRule != null || spaceBefore != null || spaceAfter != null || spaceAutoBefore != null || spaceAutoAfter != null; }
		}

		public double? LineSpacing {
			get { return lineSpacing; }
			set {
				ExceptionIfFrozen();
				lineSpacing = value;
			}
		}

		public LineSpacingRule? LineSpacingRule {
			get { return lineSpacingRule; }
			set {
				ExceptionIfFrozen();
				lineSpacingRule = value;
			}
		}

		public bool? NoSpaceBetweenParagraphsOfSameStyle {
			get { return GetValue(1); }
			set { SetValue(value, 1); }
		}

		public bool? KeepWithNext {
			get { return GetValue(2); }
			set { SetValue(value, 2); }
		}

		public bool? KeepLinesTogether {
			get { return GetValue(3); }
			set { SetValue(value, 3); }
		}

		public bool? PageBreakBefore {
			get { return GetValue(4); }
			set { SetValue(value, 4); }
		}

		public bool? WidowControl {
			get { return GetValue(5); }
			set { SetValue(value, 5); }
		}

		public bool? RightToLeft {
			get { return GetValue(6); }
			set { SetValue(value, 6); }
		}

		public bool? ColumnBreakBefore {
			get { return GetValue(7); }
			set { SetValue(value, 7); }
		}

		/// <summary>
		/// BoolToIntCompressor decodes the flag at the given index from values. The getters pass
		/// fixed indices 0 to 7, one per property, so no two properties share a slot.
		/// </summary>
		private bool? GetValue(int index) {
			return BoolToIntCompressor.DecompressValue(values, index);
		}

		/// <summary>
		/// The whole int is replaced by a re-encoded copy, and the frozen check runs before any
		/// flag changes.
		/// </summary>
		void SetValue(bool? value, int index) {
			ExceptionIfFrozen();
			values = BoolToIntCompressor.CompressValue(values, value, index);
		}

		public MultipleBordersData Borders {
			get { return borders; }
			set {
				ExceptionIfFrozen();
				borders = value;
			}
		}

		public TabStopCollectionData Tabs {
			get { return tabs; }
			set {
				ExceptionIfFrozen();
				tabs = value;
			}
		}

		public ShadingData? Shading {
			get { return shading; }
			set {
				ExceptionIfFrozen();
				shading = value;
			}
		}

		public bool? SuppressAutoHyphens {
			get { return suppressAutoHyphens; }
			set {
				ExceptionIfFrozen();
				suppressAutoHyphens = value;
			}
		}

		public bool? SuppressLineNumbers {
			get { return suppressLineNumbers; }
			set {
				ExceptionIfFrozen();
				suppressLineNumbers = value;
			}
		}

		public ParagraphFormatRevision FormatRevision {
			get { return formatRevision; }
			set {
				ExceptionIfFrozen();
				formatRevision = value;
			}
		}

		public bool? SnapToGrid {
			get { return snapToGrid; }
			set {
				ExceptionIfFrozen();
				snapToGrid = value;
			}
		}

		public bool? WordWrap {
			get { return wordWrap; }
			set {
				ExceptionIfFrozen();
				wordWrap = value;
			}
		}

		/// <summary>
		/// Reaches the cache through Document, so Document must be set before this is read.
		/// </summary>
		protected override FlyweightFactory<ParagraphFormatData> FactoryCore { get { return Document.FormatCache.ParagraphFormatDataCache; } }

		/// <summary>
		/// Null when there is no FormatRevision; otherwise it is the revision's shared format item.
		/// </summary>
		public override ParagraphFormatData RevisionFormatData {
			get { return ((IFlyweightProvider<ParagraphFormatData>)FormatRevision)?.Item; }
		}

		/// <summary>
		/// Style and Document are compared by reference. Two formats with equal properties but
		/// different documents or different style instances therefore stay distinct.
		/// </summary>
		public override bool Equals(ParagraphFormatData item) {
			return 
				PartiallyEquals(item) &&
				Style == item.Style &&
				Document == item.Document;
		}

		/// <summary>
		/// Ignores Document and accepts two different style objects when Style.StructurallyEquals
		/// reports a match, so formats from different documents can compare equal.
		/// </summary>
		internal bool StructurallyEquals(ParagraphFormatData item) {
			return 
				PartiallyEquals(item) &&
				(Style == item.Style || (Style != null && Style.StructurallyEquals(item.Style)));
		}

		/// <summary>
		/// Compares every stored property except Style, Document, JoinBorder and Collapsed.
		/// Nullable doubles go through RuntimeHelper.Equals, Borders and Shading use their value
		/// equality, and FormatRevision uses the static object.Equals.
		/// </summary>
		internal bool PartiallyEquals(ParagraphFormatData item) {
			if (item == null)
				return false;
			return
				values == item.values &&
				Alignment == item.Alignment &&
				OutlineLevel == item.OutlineLevel &&
				RuntimeHelper.Equals(LeftIndentation, item.LeftIndentation) &&
				RuntimeHelper.Equals(RightIndentation, item.RightIndentation) &&
				RuntimeHelper.Equals(SpecialIndentation, item.SpecialIndentation) &&
				RuntimeHelper.Equals(SpaceBefore, item.SpaceBefore) &&
				RuntimeHelper.Equals(SpaceAfter, item.SpaceAfter) &&
				SpaceAutoBefore == item.SpaceAutoBefore &&
				SpaceAutoAfter == item.SpaceAutoAfter &&
				RuntimeHelper.Equals(LineSpacing, item.LineSpacing) &&
				LineSpacingRule == item.LineSpacingRule &&
				Borders == item.Borders &&
				Tabs == item.Tabs &&
				Shading == item.Shading &&
				(tag != null ? tag.Equals(item.tag) : item.tag == null) &&
				SuppressAutoHyphens == item.SuppressAutoHyphens &&
				SuppressLineNumbers == item.SuppressLineNumbers &&
				Equals(FormatRevision, item.FormatRevision) &&
				SnapToGrid == item.SnapToGrid &&
				WordWrap == item.WordWrap;
		}

		/// <summary>
		/// Mixes in Style and Document, as Equals does, so instances that are equal under Equals
		/// hash alike. JoinBorder and Collapsed are left out of both.
		/// </summary>
		public override int GetHashCode() {
			return
				values.GetHashCode() ^
				(style != null ? style.GetHashCode() : 0) ^
				Alignment.GetHashCode() ^
				OutlineLevel.GetHashCode() ^
				LeftIndentation.GetHashCode() ^
				RightIndentation.GetHashCode() ^
				SpecialIndentation.GetHashCode() ^
				SpaceBefore.GetHashCode() ^
				SpaceAfter.GetHashCode() ^
				SpaceAutoBefore.GetHashCode() ^
				SpaceAutoAfter.GetHashCode() ^
				LineSpacing.GetHashCode() ^
				LineSpacingRule.GetHashCode() ^
				Borders.GetHashCode() ^
				(Tabs != null ? Tabs.GetHashCode() : 0) ^
				Document.GetHashCode() ^
				Shading.GetHashCode() ^
				(Tag != null ? Tag.GetHashCode() : 0) ^
				(FormatRevision?.GetHashCode() ?? 0) ^
				SuppressAutoHyphens.GetHashCode() ^
				SuppressLineNumbers.GetHashCode() ^
				(SnapToGrid.HasValue ? SnapToGrid.GetValueOrDefault().GetHashCode() : 0) ^
				(WordWrap.HasValue ? WordWrap.GetValueOrDefault().GetHashCode() : 0);
		}

		/// <summary>
		/// Copies go through the property setters, which run ExceptionIfFrozen on the new instance.
		/// Style, Tabs and Tag are shared with this instance, FormatRevision gets its own Clone,
		/// and Collapsed is not copied.
		/// </summary>
		public override ParagraphFormatData Clone() {
			return new ParagraphFormatData {
				values = this.values,
				Style = this.Style,
				Alignment = this.Alignment,
				OutlineLevel = this.OutlineLevel,
				LeftIndentation = this.LeftIndentation,
				RightIndentation = this.RightIndentation,
				SpecialIndentation = this.SpecialIndentation,
				SpaceBefore = this.SpaceBefore,
				SpaceAfter = this.SpaceAfter,
				SpaceAutoBefore = this.SpaceAutoBefore,
				SpaceAutoAfter = this.SpaceAutoAfter,
				LineSpacing = this.LineSpacing,
				LineSpacingRule = this.LineSpacingRule,
				Borders = this.Borders,
				Tabs = this.Tabs,
				Shading = this.Shading,
				Tag = this.Tag,
				SuppressAutoHyphens = this.SuppressAutoHyphens,
				SuppressLineNumbers = this.SuppressLineNumbers,
				Document = this.Document,
				FormatRevision = this.FormatRevision?.Clone(),
				SnapToGrid = this.SnapToGrid,
				JoinBorder = this.JoinBorder,
				WordWrap = this.WordWrap
			};
		}

		/// <summary>
		/// With resolveValues set, alignment, outline level, the three indentations, space before
		/// and after, hyphen and line-number suppression, the revision and line spacing come from
		/// the source's properties. Everything else, including the packed flags, comes from this
		/// instance.
		/// </summary>
		public ParagraphFormatData Clone(bool resolveValues, ParagraphFormat source) {
			if (!resolveValues)
				return Clone();
			return new ParagraphFormatData {
				Alignment = source.Alignment,
				OutlineLevel = source.OutlineLevel,
				LeftIndentation = source.LeftIndentation,
				RightIndentation = source.RightIndentation,
				SpecialIndentation = source.SpecialIndentation,
				SpaceBefore = source.SpaceBefore,
				SpaceAfter = source.SpaceAfter,
				SuppressAutoHyphens = source.SuppressAutoHyphens,
				SuppressLineNumbers = source.SuppressLineNumbers,
				FormatRevision = source.FormatRevision?.Clone(),
				LineSpacing = source.LineSpacing,
				LineSpacingRule = source.LineSpacingRule,
				Style = this.Style,
				Document = this.Document,
				SpaceAutoBefore = this.SpaceAutoBefore,
				SpaceAutoAfter = this.SpaceAutoAfter,
				values = this.values,
				Borders = this.Borders,
				Tabs = this.Tabs,
				Shading = this.Shading,
				Tag = this.Tag,
				SnapToGrid = this.SnapToGrid,
				JoinBorder = this.JoinBorder,
				WordWrap = this.WordWrap
			};
		}

		/// <summary>
		/// Fills only what is unset here, so this instance's values win. A frozen instance or a
		/// null other is left untouched without error. For example, with Alignment set here and
		/// LeftIndentation set only on other, the result keeps this alignment and takes other's
		/// indentation.
		/// </summary>
		internal void Merge(ParagraphFormatData other) {
			if (other == null || IsFrozen)
				return;
			// The packed flags merge together through BoolToIntCompressor.Merge rather than one by
			// one.
			values = BoolToIntCompressor.Merge(values, other.values, 15);
			if (!Alignment.HasValue)
				Alignment = other.Alignment;
			if (!OutlineLevel.HasValue)
				OutlineLevel = other.OutlineLevel;
			if (!LeftIndentation.HasValue)
				LeftIndentation = other.LeftIndentation;
			if (!RightIndentation.HasValue)
				RightIndentation = other.RightIndentation;
			if (!SpecialIndentation.HasValue)
				SpecialIndentation = other.SpecialIndentation;
			if (!SpaceBefore.HasValue)
				SpaceBefore = other.SpaceBefore;
			if (!SpaceAfter.HasValue)
				SpaceAfter = other.SpaceAfter;
			if (!SpaceAutoBefore.HasValue)
				SpaceAutoBefore = other.SpaceAutoBefore;
			if (!SpaceAutoAfter.HasValue)
				SpaceAutoAfter = other.SpaceAutoAfter;
			if (!LineSpacing.HasValue)
				LineSpacing = other.LineSpacing;
			if (!LineSpacingRule.HasValue)
				LineSpacingRule = other.LineSpacingRule;
			// Borders merge entry by entry, and this instance's set entries win.
			Borders = Borders.Merge(other.Borders);
			if (Tabs == null)
				Tabs = other.Tabs;
			if (!Shading.HasValue)
				Shading = other.Shading;
			if (Tag == null)
				Tag = other.tag;
			if (!SuppressAutoHyphens.HasValue)
				SuppressAutoHyphens = other.SuppressAutoHyphens;
			if (!SuppressLineNumbers.HasValue)
				SuppressLineNumbers = other.SuppressLineNumbers;
			if (Document == null)
				Document = other.Document;
			// A revision taken from other is cloned rather than shared.
			if (FormatRevision == null)
				FormatRevision = other.FormatRevision?.Clone();
			if (!SnapToGrid.HasValue)
				SnapToGrid = other.SnapToGrid;
			if (!JoinBorder.HasValue)
				JoinBorder = other.JoinBorder;
			if (!WordWrap.HasValue)
				WordWrap = other.WordWrap;
		}
	}
}
