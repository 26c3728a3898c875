/*
 * Stores the paragraph-level formatting values of one record, kept nullable wherever the type
 * allows so that an unset value stays distinct from an explicit one. Setters run the base class's
 * ValidateWritable check before they change a field. Seven tri-state flags are packed two bits
 * each into one integer through GetValue and SetValue. Equals, StructurallyEquals, PartiallyEquals
 * and GetHashCode supply the comparison and hashing used alongside the FlyweightFactory exposed by
 * FactoryCore. Clone copies the record and then replaces the borders and tab-stop references with
 * the results of their own clone calls.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.Diagnostics;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class ParagraphFormatData : FormatData<ParagraphFormatData>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly ParagraphFormatData Empty = FlyweightUtilities.CreateEmpty<ParagraphFormatData>();

        /// <summary>
        /// Packs the tri-state flags MirrorIndents through RightToLeft as flag indexes 0 to 6.
        /// Index i uses bit 5 + 2i to mark that a value is present and bit 6 + 2i to hold the value
        /// itself, so Equals can compare all seven flags with a single integer comparison.
        /// </summary>
        private int values;

        /// <summary>
        /// Equals compares this field twice: once by its Identifier and once by reference through
        /// StyleCore.
        /// </summary>
        private ParagraphStyle style;
        private HorizontalAlignment? alignment;
        private OutlineLevel? outlineLevel;
        private double? leftIndentation;
        private double? rightIndentation;
        private double? specialIndentation;
        private double? spaceBefore;
        private double? spaceAfter;
        private double? lineSpacing;
        private bool? spaceAutoBefore;
        private bool? spaceAutoAfter;
        private LineSpacingRule? lineSpacingRule;
        private MultipleBordersData borders;
        private ShadingData? shading;
        private object tag;

        public ParagraphStyle Style
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return style;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Each setter with a body calls ValidateWritable first, so the base class's check
                // runs before any field changes.
                ValidateWritable();
                style = value;
            }
        }

        protected override Style StyleCore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return style;
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                // Forwarding to Style keeps the writability check in one place. The cast throws
                // InvalidCastException for a Style that is not a ParagraphStyle, while null passes
                // through unchanged.
                Style = (ParagraphStyle)value;
            }
        }


        public HorizontalAlignment? Alignment
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return alignment;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                alignment = value;
            }
        }

        public OutlineLevel? OutlineLevel
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return outlineLevel;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                outlineLevel = value;
            }
        }

        public double? LeftIndentation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return leftIndentation;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                leftIndentation = value;
            }
        }

        public double? RightIndentation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return rightIndentation;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                rightIndentation = value;
            }
        }

        public double? SpecialIndentation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return specialIndentation;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                specialIndentation = value;
            }
        }

        /// <summary>
        /// Unlike the indentation properties, this flag has no field of its own; it lives at index
        /// 0 of the packed values field.
        /// </summary>
        public bool? MirrorIndents
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(0);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 0);
            }
        }

        public double? SpaceBefore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return spaceBefore;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                spaceBefore = value;
            }
        }

        public double? SpaceAfter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return spaceAfter;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                spaceAfter = value;
            }
        }

        public bool? SpaceAutoBefore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return spaceAutoBefore;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                spaceAutoBefore = value;
            }
        }

        public bool? SpaceAutoAfter
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return spaceAutoAfter;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                spaceAutoAfter = value;
            }
        }

        public double? LineSpacing
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                
                return lineSpacing;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                lineSpacing = value;
            }
        }

        public LineSpacingRule? LineSpacingRule
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return lineSpacingRule;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                lineSpacingRule = value;
            }
        }

        public bool? NoSpaceBetweenParagraphsOfSameStyle
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(1);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 1);
            }
        }

        public bool? KeepWithNext
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(2);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 2);
            }
        }

        public bool? KeepLinesTogether
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(3);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 3);
            }
        }

        public bool? PageBreakBefore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(4);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 4);
            }
        }

        public bool? WidowControl
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(5);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 5);
            }
        }

        public bool? RightToLeft
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return GetValue(6);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                SetValue(value, 6);
            }
        }

        public MultipleBordersData Borders
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return borders;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                borders = value;
            }
        }

        /// <summary>
        /// An auto-property whose value is used by PartiallyEquals, by GetHashCode through
        /// GetCheckSum, and by Clone.
        /// </summary>
        public TabStopCollectionData Tabs
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            set;
        }

        public ShadingData? Shading
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return shading;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                shading = value;
            }
        }

        public object Tag
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return tag;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                ValidateWritable();
                tag = value;
            }
        }

        internal bool HasSpacing
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // True when any of the six spacing values is set, including SpaceAutoBefore or
                // SpaceAutoAfter set explicitly to false. The packed flag
                // NoSpaceBetweenParagraphsOfSameStyle is not consulted.
                return SpaceBefore.HasValue || SpaceAfter.HasValue || SpaceAutoBefore.HasValue || SpaceAutoAfter.HasValue || LineSpacing.HasValue || LineSpacingRule.HasValue;
            }
        }

        protected override FlyweightFactory<ParagraphFormatData> FactoryCore
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool? GetValue(int index)
        {
            if ((values & (32 << index * 2)) == 0)
            {
                return null;
            }
            return (values & (64 << index * 2)) != 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void SetValue(bool? value, int index)
        {
            if (value.HasValue)
            {
                values = (values & ~(64 << index * 2)) | (32 << index * 2) | (value.Value ? 64 << index * 2 : 0);
            }
            else
            {
                values &= ~((32 | 64) << index * 2);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(ParagraphFormatData item)
        {
            if ((object)item == null)
            {
                return !(borders != null);
            }
            if (((style != null) ? style.Identifier : null) == ((item.style != null) ? item.style.Identifier : null) && alignment == item.alignment && outlineLevel == item.outlineLevel && StyleCore == item.StyleCore && leftIndentation == item.leftIndentation && rightIndentation == item.rightIndentation && specialIndentation == item.specialIndentation && spaceBefore == item.spaceBefore && spaceAfter == item.spaceAfter && spaceAutoBefore == item.spaceAutoBefore)
            {
                if (spaceAutoAfter == item.spaceAutoAfter && lineSpacing == item.lineSpacing && lineSpacingRule == item.lineSpacingRule && values == item.values && PartiallyEquals(item) && shading == item.shading)
                {
                    return object.Equals(tag, item.tag);
                }
                return false;
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool StructurallyEquals(ParagraphFormatData item)
        {
            if (item == null)
            {
                return !(borders != null);
            }
            if (alignment == item.alignment && outlineLevel == item.outlineLevel && StyleCore == item.StyleCore && leftIndentation == item.leftIndentation && rightIndentation == item.rightIndentation && specialIndentation == item.specialIndentation && spaceBefore == item.spaceBefore && spaceAfter == item.spaceAfter && spaceAutoBefore == item.spaceAutoBefore)
            {
                if (spaceAutoAfter == item.spaceAutoAfter && lineSpacing == item.lineSpacing && lineSpacingRule == item.lineSpacingRule && values == item.values && PartiallyEquals(item))
                {
                    return shading == item.shading;
                }
                return false;
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal bool PartiallyEquals(ParagraphFormatData item)
        {
            if ((object)item == null)
            {
                return !(borders != null);
            }
            if (Tabs != item.Tabs)
            {
                return false;
            }
            MultipleBordersData multipleBordersData = borders;
            if (object.Equals((multipleBordersData != null) ? multipleBordersData.AsReadOnly() : null, item.borders))
            {
                return object.Equals(tag, item.tag);
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            // An unset measurement counts as 0, and a set one is truncated toward zero, so 12.7
            // and 12.2 hash alike.
            int left = (int)leftIndentation.GetValueOrDefault();
            int right = (int)rightIndentation.GetValueOrDefault();
            int special = (int)specialIndentation.GetValueOrDefault();
            int before = (int)spaceBefore.GetValueOrDefault();
            int after = (int)spaceAfter.GetValueOrDefault();
            int spacing = (int)lineSpacing.GetValueOrDefault();
            long indentationHash = left;
            int? outline = (int?)outlineLevel;
            // Example: LeftIndentation 12.7 becomes 12. With an outline level whose integer value
            // is 1, the factor is (1 + 1) * 3 = 6, giving 72; with no outline level the factor is
            // 1 and this part stays 12.
            long outlineHash = indentationHash * (outline.HasValue ? (((long)outline.GetValueOrDefault() + 1L) * 3) : 1);
            int? rule = (int?)lineSpacingRule;
            long ruleHash;
            if (!rule.HasValue)
            {
                ruleHash = 1L;
            }
            else
            {
                // The rule value plus one is multiplied by ((outline + 1) * values) shifted left
                // 5, ORed with outline. Multiplication binds tighter than the shift, and an unset
                // outline counts as 0 here.
                ruleHash = (long)rule.GetValueOrDefault() + 1L;
                ruleHash = ruleHash * ((((long)outline.GetValueOrDefault() + 1L) * (long)values << 5) | (long)outline.GetValueOrDefault());
            }
            // The long parts are cut to int before the XOR, so overflow in the products only drops
            // high bits; a null Tabs contributes 0. The other five measurements take part only
            // when SpaceAutoBefore is true.
            return (int)outlineHash ^ values ^ (int)ruleHash ^ (spaceAutoBefore.GetValueOrDefault() ? (right ^ special ^ before ^ after ^ spacing) : 0) ^ (Tabs != null ? Tabs.GetCheckSum() : 0);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override ParagraphFormatData Clone()
        {
            // MemberwiseClone copies every field, so style, shading, tag and the packed flags
            // carry over as they are. Borders and Tabs are then replaced by the results of
            // FreeAndClone and Clone, and a null stays null through the ?. operator.
            ParagraphFormatData clone = (ParagraphFormatData)MemberwiseClone();
            MultipleBordersData multipleBordersData = borders;
            clone.borders = multipleBordersData?.FreeAndClone();
            clone.Tabs = Tabs?.Clone();
            return clone;
        }
    }
}
