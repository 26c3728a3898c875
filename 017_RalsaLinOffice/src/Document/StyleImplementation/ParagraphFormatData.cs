/*
 * Holds one paragraph's direct formatting as optional values, where null means the value is not
 * set at this level and is left to other sources such as the style. Every setter calls
 * ExceptionIfFrozen, so an instance can be filled in only until it is frozen and shared through
 * the document's ParagraphFormatDataCache; later changes go through Clone. Eight tri-state flags
 * are packed into one integer by BoolToIntCompressor instead of separate fields. Equals and
 * GetHashCode cover the stored values so the flyweight cache can match identical formats, and
 * Merge fills unset values from another instance.
 */
#region Using Directives

using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

#endregion Using Directives

namespace RalsaLin.Office.Document.StyleImplementation
{
	[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
	[DebuggerDisplay("{DebuggerDisplayString}")]
	internal sealed class ParagraphFormatData : FormatData<ParagraphFormatData>
	{
		#region Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly ParagraphFormatData Empty = FlyweightUtilities.CreateEmpty<ParagraphFormatData>();

		/// <summary>
		/// Slot indices handed to BoolToIntCompressor for the flags packed into values. Each flag
		/// needs its own index, because two properties sharing one would read and overwrite each
		/// other's state, and changing an index changes the packed integer that PartiallyEquals and
		/// GetHashCode compare.
		/// </summary>
		private const int ShiftMirrorIndents = 0;
		private const int ShiftNoSpaceBetweenParagraphsOfSameStyle = 1;
		private const int ShiftKeepWithNext = 2;
		private const int ShiftKeepLinesTogether = 3;
		private const int ShiftPageBreakBefore = 4;
		private const int ShiftWidowControl = 5;
		private const int ShiftRightToLeft = 6;
		private const int ShiftColumnBreakBefore = 7;

		#endregion Fields

		#region Mutable properties

		/// <summary>
		/// Packed storage for the eight bool? flags; it is compared and hashed as a single int.
		/// </summary>
		private int values;

		private ParagraphStyle style;

		public ParagraphStyle Style
		{
			get => this.style;
			set
			{
				this.ExceptionIfFrozen();

				this.style = value;
			}
		}

		private object tag;
		public object Tag
		{
			get => this.tag;
			set
			{
				this.ExceptionIfFrozen();

				this.tag = value;
			}
		}

		/// <summary>
		/// Exposes Style to the generic FormatData base. The setter casts, so assigning any
		/// non-null Style that is not a ParagraphStyle throws InvalidCastException.
		/// </summary>
		protected override sealed Style StyleCore
		{
			get => this.Style;
			set => this.Style = (ParagraphStyle)value;
		}

		private HorizontalAlignment? alignment;
		public HorizontalAlignment? Alignment
		{
			get => this.alignment;
			set
			{
				this.ExceptionIfFrozen();

				this.alignment = value;
			}
		}

		private Formatting.OutlineLevel? outlineLevel;
		public Formatting.OutlineLevel? OutlineLevel
		{
			get => this.outlineLevel;
			set
			{
				this.ExceptionIfFrozen();

				this.outlineLevel = value;
			}
		}

		private double? leftIndentation;
		public double? LeftIndentation
		{
			get => this.leftIndentation;
			set
			{
				this.ExceptionIfFrozen();

				this.leftIndentation = value;
			}
		}

		private double? rightIndentation;
		public double? RightIndentation
		{
			get => this.rightIndentation;
			set
			{
				this.ExceptionIfFrozen();

				this.rightIndentation = value;
			}
		}

		private double? specialIndentation;
		public double? SpecialIndentation
		{
			get => this.specialIndentation;
			set
			{
				this.ExceptionIfFrozen();

				this.specialIndentation = value;
			}
		}

		/// <summary>
		/// Reads and writes its flag through the packed values field rather than a backing field,
		/// and SetValue does the frozen check. The other flag properties below follow the same
		/// pattern with their own Shift constant.
		/// </summary>
		public bool? MirrorIndents
		{
			get => this.GetValue(ShiftMirrorIndents);
			set => this.SetValue(value, ShiftMirrorIndents);
		}

		private double? spaceBefore;
		public double? SpaceBefore
		{
			get => this.spaceBefore;
			set
			{
				this.ExceptionIfFrozen();

				this.spaceBefore = value;
			}
		}

		private double? spaceAfter;
		public double? SpaceAfter
		{
			get => this.spaceAfter;
			set
			{
				this.ExceptionIfFrozen();

				this.spaceAfter = value;
			}
		}

		private bool? spaceAutoBefore;
		public bool? SpaceAutoBefore
		{
			get => this.spaceAutoBefore;
			set
			{
				this.ExceptionIfFrozen();

				this.spaceAutoBefore = value;
			}
		}

		private bool? spaceAutoAfter;
		public bool? SpaceAutoAfter
		{
			get => this.spaceAutoAfter;
			set
			{
				this.ExceptionIfFrozen();

				this.spaceAutoAfter = value;
			}
		}

		private double? lineSpacing;
		public double? LineSpacing
		{
			get => this.lineSpacing;
			set
			{
				this.ExceptionIfFrozen();

				this.lineSpacing = value;
			}
		}

		private LineSpacingRule? lineSpacingRule;
		public LineSpacingRule? LineSpacingRule
		{
			get => this.lineSpacingRule;
			set
			{
				this.ExceptionIfFrozen();

				this.lineSpacingRule = value;
			}
		}

		public bool? NoSpaceBetweenParagraphsOfSameStyle
		{
			get => this.GetValue(ShiftNoSpaceBetweenParagraphsOfSameStyle);
			set => this.SetValue(value, ShiftNoSpaceBetweenParagraphsOfSameStyle);
		}

		public bool? KeepWithNext
		{
			get => this.GetValue(ShiftKeepWithNext);
			set => this.SetValue(value, ShiftKeepWithNext);
		}

		public bool? KeepLinesTogether
		{
			get => this.GetValue(ShiftKeepLinesTogether);
			set => this.SetValue(value, ShiftKeepLinesTogether);
		}

		public bool? PageBreakBefore
		{
			get => this.GetValue(ShiftPageBreakBefore);
			set => this.SetValue(value, ShiftPageBreakBefore);
		}

		public bool? WidowControl
		{
			get => this.GetValue(ShiftWidowControl);
			set => this.SetValue(value, ShiftWidowControl);
		}

		public bool? RightToLeft
		{
			get => this.GetValue(ShiftRightToLeft);
			set => this.SetValue(value, ShiftRightToLeft);
		}

		public bool? ColumnBreakBefore
		{
			get => this.GetValue(ShiftColumnBreakBefore);
			set => this.SetValue(value, ShiftColumnBreakBefore);
		}

		/// <summary>
		/// MultipleBordersData is a struct whose changing methods return new copies, so assigning
		/// the changed value back through this setter is what updates the format. An unset value is
		/// the default struct with Length 0.
		/// </summary>
		private MultipleBordersData borders;
		public MultipleBordersData Borders
		{
			get => this.borders;
			set
			{
				this.ExceptionIfFrozen();

				this.borders = value;
			}
		}

		/// <summary>
		/// Compared with == in PartiallyEquals and null-checked in GetHashCode. Null means no tabs
		/// are set at this level, and Merge takes the other instance's collection only in that
		/// case.
		/// </summary>
		private TabStopCollectionData tabs;

		public TabStopCollectionData Tabs
		{
			get => this.tabs;
			set
			{
				this.ExceptionIfFrozen();

				this.tabs = value;
			}
		}

		private ShadingData? shading;
		public ShadingData? Shading
		{
			get => this.shading;
			set
			{
				this.ExceptionIfFrozen();

				this.shading = value;
			}
		}

		public bool? SuppressAutoHyphens
		{
			get => this.suppressAutoHyphens;
			set
			{
				this.ExceptionIfFrozen();

				this.suppressAutoHyphens = value;
			}
		}

		public bool? SuppressLineNumbers
		{
			get => this.suppressLineNumbers;
			set
			{
				this.ExceptionIfFrozen();

				this.suppressLineNumbers = value;
			}
		}

		public ParagraphFormatRevision FormatRevision
		{
			get => this.formatRevision;
			set
			{
				this.ExceptionIfFrozen();

				this.formatRevision = value;
			}
		}

		public bool? SnapToGrid
		{
			get => this.snapToGrid;
			set
			{
				this.ExceptionIfFrozen();

				this.snapToGrid = value;
			}
		}

		public bool? WordWrap
		{
			get => this.wordWrap;
			set
			{
				this.ExceptionIfFrozen();

				this.wordWrap = value;
			}
		}

		#endregion Mutable properties

		#region Internal properties

		/// <summary>
		/// True when any of the six spacing values is set at this level; the flags packed in values
		/// are not considered.
		/// </summary>
		internal bool HasSpacing =>
			this.lineSpacing.HasValue ||
			this.lineSpacingRule.HasValue ||
			this.spaceBefore.HasValue ||
			this.spaceAfter.HasValue ||
			this.spaceAutoBefore.HasValue ||
			this.spaceAutoAfter.HasValue;

		/// <summary>
		/// Copied by both Clone overloads and filled by Merge, but not part of PartiallyEquals or
		/// GetHashCode, so two instances that differ only here compare as equal.
		/// </summary>
		internal bool? JoinBorder { get; set; }

		/// <summary>
		/// Collapsed is not copied by Clone and not compared in equality, so it stays on the
		/// instance where it is set.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool Collapsed;

		private bool? suppressAutoHyphens;

		private bool? suppressLineNumbers;

		private ParagraphFormatRevision formatRevision;

		private bool? snapToGrid;

		private bool? wordWrap;

		#endregion Internal properties

		#region Methods

		/// <summary>
		/// Returns the flag at this slot as decoded by BoolToIntCompressor, with null for an unset
		/// flag.
		/// </summary>
		private bool? GetValue(int index) => BoolToIntCompressor.DecompressValue(this.values, index);

		/// <summary>
		/// The frozen check comes first, so a frozen, shared instance never has its packed flags
		/// rewritten.
		/// </summary>
		private void SetValue(bool? value, int index)
		{
			this.ExceptionIfFrozen();

			this.values = BoolToIntCompressor.CompressValue(this.values, value, index);
		}

		#endregion Methods

		#region Equality

		/// <summary>
		/// The flyweight factory comes from the owning document's format cache, so a null Document
		/// makes this throw NullReferenceException.
		/// </summary>
		protected override sealed FlyweightFactory<ParagraphFormatData> FactoryCore =>
			this.Document.FormatCache.ParagraphFormatDataCache;

		/// <summary>
		/// Returns the format data held by the revision, or null when FormatRevision is null.
		/// </summary>
		public override ParagraphFormatData RevisionFormatData => ((IFlyweightProvider<ParagraphFormatData>)this.FormatRevision)?.Item;

		/// <summary>
		/// Full equality used by the flyweight cache: the same stored values, the same Style
		/// instance and the same Document.
		/// </summary>
		public override bool Equals(ParagraphFormatData item) => this.PartiallyEquals(item) &&
				this.Style == item.Style &&
				this.Document == item.Document;

		/// <summary>
		/// A looser match that ignores Document and accepts a different Style object when it is
		/// structurally equal. If this Style is null, item's Style must also be null.
		/// </summary>
		internal bool StructurallyEquals(ParagraphFormatData item) => this.PartiallyEquals(item) &&
			(this.Style == item.Style || (this.Style != null && this.Style.StructurallyEquals(item.Style)));

		/// <summary>
		/// Compares every stored value except Style, Document, JoinBorder and Collapsed. Doubles go
		/// through RuntimeHelper.Equals rather than ==, Tag uses its own Equals, and a null item
		/// gives false.
		/// </summary>
		internal bool PartiallyEquals(ParagraphFormatData item) =>
			item != null && this.values == item.values &&
			this.Alignment == item.Alignment &&
			this.OutlineLevel == item.OutlineLevel &&
			RuntimeHelper.Equals(this.LeftIndentation, item.LeftIndentation) &&
			RuntimeHelper.Equals(this.RightIndentation, item.RightIndentation) &&
			RuntimeHelper.Equals(this.SpecialIndentation, item.SpecialIndentation) &&
			RuntimeHelper.Equals(this.SpaceBefore, item.SpaceBefore) &&
			RuntimeHelper.Equals(this.SpaceAfter, item.SpaceAfter) &&
			this.SpaceAutoBefore == item.SpaceAutoBefore &&
			this.SpaceAutoAfter == item.SpaceAutoAfter &&
			RuntimeHelper.Equals(this.LineSpacing, item.LineSpacing) &&
			this.LineSpacingRule == item.LineSpacingRule &&
			this.Borders == item.Borders &&
			this.Tabs == item.Tabs &&
			this.Shading == item.Shading &&
			(this.tag == null ? item.tag == null : this.tag.Equals(item.tag)) &&
			this.SuppressAutoHyphens == item.SuppressAutoHyphens &&
			this.SuppressLineNumbers == item.SuppressLineNumbers &&
			object.Equals(this.FormatRevision, item.FormatRevision) &&
			this.SnapToGrid == item.SnapToGrid &&
			this.WordWrap == item.WordWrap;

		/// <summary>
		/// Combines the values that Equals checks, plus Style and Document, by XOR, so instances
		/// that are equal under Equals get equal hashes.
		/// </summary>
		public override int GetHashCode() => this.values.GetHashCode() ^
			(this.Style == null ? 0 : this.Style.GetHashCode()) ^
			this.Alignment.GetHashCode() ^
			this.OutlineLevel.GetHashCode() ^
			this.LeftIndentation.GetHashCode() ^
			this.RightIndentation.GetHashCode() ^
			this.SpecialIndentation.GetHashCode() ^
			this.SpaceBefore.GetHashCode() ^
			this.SpaceAfter.GetHashCode() ^
			this.SpaceAutoBefore.GetHashCode() ^
			this.SpaceAutoAfter.GetHashCode() ^
			this.LineSpacing.GetHashCode() ^
			this.LineSpacingRule.GetHashCode() ^
			this.Borders.GetHashCode() ^
			(this.Tabs == null ? 0 : this.Tabs.GetHashCode()) ^
			this.Document.GetHashCode() ^
			this.Shading.GetHashCode() ^
			(this.tag == null ? 0 : this.tag.GetHashCode()) ^
			(this.FormatRevision?.GetHashCode() ?? 0) ^
			this.SuppressAutoHyphens.GetHashCode() ^
			this.SuppressLineNumbers.GetHashCode() ^
			(this.SnapToGrid?.GetHashCode() ?? 0) ^
			(this.WordWrap?.GetHashCode() ?? 0);

		#endregion Equality

		/// <summary>
		/// Produces an unfrozen copy that can be edited. FormatRevision is cloned deeply, while
		/// Style, Tabs and Tag are shared by reference. The target is a new instance, so the
		/// setters' frozen checks pass.
		/// </summary>
		public override ParagraphFormatData Clone() => new ParagraphFormatData
		{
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
			Tag = this.tag,
			SuppressAutoHyphens = this.SuppressAutoHyphens,
			SuppressLineNumbers = this.SuppressLineNumbers,
			Document = this.Document,
			FormatRevision = this.FormatRevision?.Clone(),
			SnapToGrid = this.SnapToGrid,
			JoinBorder = this.JoinBorder,
			WordWrap = this.WordWrap,
		};

		/// <summary>
		/// With resolveValues false this is the same as Clone(). Otherwise alignment, outline
		/// level, indentation, space before and after, hyphenation, line numbering, line spacing
		/// and the revision are taken from source, and everything else, including the packed flags,
		/// comes from this instance.
		/// </summary>
		public ParagraphFormatData Clone(bool resolveValues, ParagraphFormat source)
		{
			if (!resolveValues)
				return this.Clone();

			return new ParagraphFormatData
			{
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
				Tag = this.tag,
				SnapToGrid = this.SnapToGrid,
				JoinBorder = this.JoinBorder,
				WordWrap = this.WordWrap,
			};
		}

		/// <summary>
		/// Fills each value unset here with other's value, so this instance wins wherever both are
		/// set. For example, LeftIndentation 10 here and 20 in other stays 10, while a null
		/// SpaceBefore here takes other's 6.
		/// </summary>
		internal void Merge(ParagraphFormatData other)
		{
			// A frozen instance is left untouched instead of throwing, because every setter used
			// below would otherwise fail in ExceptionIfFrozen.
			if (other == null || this.IsFrozen)
				return;

			this.values = BoolToIntCompressor.Merge(this.values, other.values, 15);

			if (!this.Alignment.HasValue)
				this.Alignment = other.Alignment;

			if (!this.OutlineLevel.HasValue)
				this.OutlineLevel = other.OutlineLevel;

			if (!this.LeftIndentation.HasValue)
				this.LeftIndentation = other.LeftIndentation;

			if (!this.RightIndentation.HasValue)
				this.RightIndentation = other.RightIndentation;

			if (!this.SpecialIndentation.HasValue)
				this.SpecialIndentation = other.SpecialIndentation;

			if (!this.SpaceBefore.HasValue)
				this.SpaceBefore = other.SpaceBefore;

			if (!this.SpaceAfter.HasValue)
				this.SpaceAfter = other.SpaceAfter;

			if (!this.SpaceAutoBefore.HasValue)
				this.SpaceAutoBefore = other.SpaceAutoBefore;

			if (!this.SpaceAutoAfter.HasValue)
				this.SpaceAutoAfter = other.SpaceAutoAfter;

			if (!this.LineSpacing.HasValue)
				this.LineSpacing = other.LineSpacing;

			if (!this.LineSpacingRule.HasValue)
				this.LineSpacingRule = other.LineSpacingRule;

			// Borders merge per side: sides set here override other's, so [null, B1] here with
			// [B2, B3] in other becomes [B2, B1].
			this.Borders = this.Borders.Merge(other.Borders);

			if (this.Tabs == null)
				this.Tabs = other.Tabs;

			if (!this.Shading.HasValue)
				this.Shading = other.Shading;

			if (this.Tag == null)
				this.Tag = other.tag;

			if (!this.SuppressAutoHyphens.HasValue)
				this.SuppressAutoHyphens = other.SuppressAutoHyphens;

			if (!this.SuppressLineNumbers.HasValue)
				this.SuppressLineNumbers = other.SuppressLineNumbers;

			if (this.Document == null)
				this.Document = other.Document;

			// The revision is cloned rather than shared, as in Clone, so the two instances do not
			// hold the same revision object.
			if (this.FormatRevision == null)
				this.FormatRevision = other.FormatRevision?.Clone();

			if (!this.SnapToGrid.HasValue)
				this.SnapToGrid = other.SnapToGrid;

			if (!this.JoinBorder.HasValue)
				this.JoinBorder = other.JoinBorder;

			if (!this.WordWrap.HasValue)
				this.WordWrap = other.WordWrap;
		}
	}
}
