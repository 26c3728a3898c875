using System;
using System.Collections.Generic;

using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{
    /// <preliminary/>
    /// <summary>
    /// User formatting of one or more paragraphs.
    /// </summary>
    public sealed class ParagraphFormat : Format
    {
        #region Fields
        /// <summary>
        /// The order defines the index of each border in MultipleBordersData; emptyBordersData and
        /// the Borders wrapper both rely on it.
        /// </summary>
        internal static readonly SingleBorderType[] supportedBorderTypes = new[] {
            SingleBorderType.Top,
            SingleBorderType.Left,                                                                            
            SingleBorderType.Bottom, 
            SingleBorderType.Right, 
            SingleBorderType.InsideHorizontal, 
            SingleBorderType.InsideVertical 
            };

        internal static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(supportedBorderTypes.Length);
 
        internal IFormatProvider<ParagraphFormatData> provider;

        private MultipleBorders borders;
        private TabStopCollection tabs;
        #endregion

        #region Construction
        /// <summary>
        /// Initializes a new instance of the <see cref="ParagraphFormat"/> class.
        /// </summary>
        public ParagraphFormat() : this(new ParagraphFormatData())
        {
        }

        /// <summary>
        /// The provider can be standalone data or a view into an owner's data; all reads and writes
        /// go through it.
        /// </summary>
        internal ParagraphFormat(IFormatProvider<ParagraphFormatData> provider)
        {
            if (provider == null)
            {
                throw new ArgumentNullException("provider");
            }

            this.provider = provider;
        }
        #endregion

        internal ParagraphFormatData Data
        {
            get
            {
                return provider.Item;
            }
        }

        internal void SetData(ParagraphFormatData data)
        {
            IFormatProvider<ParagraphFormatData> value = data;
            SetOwner(provider, ref value);
        }

        #region Implementation details
        protected override DocumentModel DocumentCore
        {
            get
            {
                return Data.Document;
            }
        }

        internal void SetOwner(IFormatProvider<ParagraphFormatData> parent, ref ParagraphFormatData paragraphFormatDataField)
        {
            SetOwner(parent, ref this.provider, ref paragraphFormatDataField);
        }
        #endregion

        #region Style implementation details
        /// <summary>
        /// Gets or sets <see cref="ParagraphStyle"/> of the format owner.
        /// </summary>
        /// <value>
        /// The paragraph style.
        /// </value>
        public ParagraphStyle Style
        {
            get
            {
                return Data.Style;
            }
            set
            {
                // The style is validated before any data is changed, so a rejected style leaves
                // the format untouched.
                CheckStyleSetting(value);
                SetProperty(data => data.Style = value);
            }
        }

        /// <summary>
        /// Gets or sets the alignment of lines within a paragraph relative to left and right indent positions.
        /// </summary>
        /// <seealso cref="LeftIndentation"/>
        /// <seealso cref="RightIndentation"/>
        /// <value>
        /// The alignment of lines within a paragraph relative to left and right indent positions.
        /// </value>
        public HorizontalAlignment Alignment
        {
            get
            {
                return ResolveValue(data => data.Alignment).GetValueOrDefault();
            }
            set
            {
                SetProperty(data => data.Alignment = value);
            }
        }

        /// <summary>
        /// Gets or sets the outline level of a paragraph. 
        /// </summary>
        /// <value>
        /// The outline level.
        /// </value>
        public OutlineLevel OutlineLevel
        {
            get
            {
                return ResolveValue(data => data.OutlineLevel).GetValueOrDefault();
            }
            set
            {
                SetProperty(data => data.OutlineLevel = value);
            }
        }

        /// <summary>
        /// Gets or sets the left indentation (in document units from the left margin) of a paragraph’s contents.
        /// </summary>
        /// <value>
        /// The left indentation (in document units from the left margin) of a paragraph’s contents.
        /// </value>
        public double LeftIndentation
        {
            get
            {
                // The stored left indentation already includes a positive (hanging) special
                // indentation, so the public value subtracts it back out. For example, stored 72
                // with special 18 reads as 54, while stored 72 with special -18 reads as 72.
                return LeftIndentationInternal - Math.Max(SpecialIndentationInternal, 0);
            }
            set
            {
                // This inverts the getter, so setting 54 while special is 18 stores 72.
                // Read-after-write holds only while SpecialIndentation is unchanged.
                LeftIndentationInternal = value + Math.Max(SpecialIndentationInternal, 0);
            }
        }

        internal double LeftIndentationInternal
        {
            get
            {
                return ResolveValue(ParagraphFormat.LeftOrSpecialIndentationResolver.Create(
                    data => data.LeftIndentation).Resolve) ?? 0;
            }
            set
            {
                SetProperty(data => data.LeftIndentation = value);
            }
        }

        /// <summary>
        /// Gets or sets the right indentation (in document units from the right margin) of a paragraph’s contents.
        /// </summary>
        /// <value>
        /// The right indentation (in document units from the right margin) of a paragraph’s contents.
        /// </value>
        public double RightIndentation
        {
            get
            {
                return ResolveValue(data => data.RightIndentation) ?? 0;
            }
            set
            {
                SetProperty(data => data.RightIndentation = value);
            }
        }

        /// <summary>
        /// Gets or sets the special indentation of the first line in a paragraph.
        /// </summary>
        /// <value>
        /// The special indentation of the first line in a paragraph.
        /// </value>
        public double SpecialIndentation
        {
            get
            {
                return SpecialIndentationInternal;
            }
            // The order matters. The previous positive special is read first, the new special value
            // is stored, and then the stored left is shifted by the difference, so the public
            // LeftIndentation keeps its value when the special changes. A negative special counts
            // as zero.
            set
            {
                double shift = Math.Max(value, 0) - Math.Max(SpecialIndentationInternal, 0);
                SpecialIndentationInternal = value;

                if (shift != 0)
                {
                    LeftIndentationInternal += shift;
                }
            }
        }

        internal double SpecialIndentationInternal
        {
            get
            {
                return ResolveValue(ParagraphFormat.LeftOrSpecialIndentationResolver.Create(
                    data => data.SpecialIndentation).Resolve) ?? 0;
            }
            set
            {
                SetProperty(data => data.SpecialIndentation = value);
            }
        }

        /// <summary>
        /// Gets or sets whether the indents should be a mirror image on left and right pages.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if the indents should be a mirror image on left and right pages; otherwise <see langword="false"/>.
        /// </value>
        public bool MirrorIndents
        {
            get
            {
                return ResolveValue(data => data.MirrorIndents) ?? false;
            }
            set
            {
                SetProperty(data => data.MirrorIndents = value);
            }
        }

        /// <summary>
        /// Gets or sets the spacing (in document units) between the previous paragraph and the current paragraph.
        /// </summary>
        /// <value>
        /// The spacing (in document units) between the previous paragraph and the current paragraph.
        /// </value>
        public double SpaceBefore
        {
            get
            {
                return ResolveValue(data => data.SpaceBefore) ?? 0;
            }
            set
            {
                SetProperty(data => data.SpaceBefore = value);

                // An explicit spacing value turns off automatic spacing; otherwise the auto flag
                // would keep overriding the number just set. The check avoids writing the flag
                // when it is already off.
                if (SpaceBeforeAuto)
                {
                    SpaceBeforeAuto = false;
                }
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool SpaceBeforeAuto
        {
            get
            {
                return ResolveValue(data => data.SpaceAutoBefore) ?? false;
            }
            set
            {
                SetProperty(data => data.SpaceAutoBefore = value);
            }
        }

        /// <summary>
        /// Gets or sets the spacing (in document units) between the current paragraph and the next paragraph.
        /// </summary>
        /// <value>
        /// The spacing (in document units) between the current paragraph and the next paragraph.
        /// </value>
        public double SpaceAfter
        {
            get
            {
                return ResolveValue(data => data.SpaceAfter) ?? 0;
            }
            set
            {
                SetProperty(data => data.SpaceAfter = value);

                // This mirrors SpaceBefore: setting an explicit value clears the auto flag.
                if (SpaceAfterAuto)
                {
                    SpaceAfterAuto = false;
                }
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool SpaceAfterAuto
        {
            get
            {
                return ResolveValue(data => data.SpaceAutoAfter) ?? false;
            }
            set
            {
                SetProperty(data => data.SpaceAutoAfter = value);
            }
        }

        /// <summary>
        /// Gets or sets the line height in lines or fractions of lines.
        /// </summary>
        /// <value>
        /// The line height in lines or fractions of lines.
        /// </value>
        public double LineSpacing
        {
            get
            {
                return ResolveValue(data => data.LineSpacing) ?? 1;
            }
            set
            {
                SetProperty(data => data.LineSpacing = value);
            }
        }

        /// <summary>
        /// Gets or sets the line spacing rule.
        /// </summary>
        /// <value>
        /// The line spacing rule.
        /// </value>
        public LineSpacingRule LineSpacingRule
        {
            get
            {
                return ResolveValue(data => data.LineSpacingRule) ?? LineSpacingRule.Multiple;
            }
            set
            {
                SetProperty(data => data.LineSpacingRule = value);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether no space should be added between paragraphs with same style.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if no space should be added between paragraphs with same style; otherwise <see langword="false"/>.
        /// </value>
        public bool NoSpaceBetweenParagraphsOfSameStyle
        {
            get
            {
                return ResolveValue(data => data.NoSpaceBetweenParagraphsOfSameStyle) ?? false;
            }
            set
            {
                SetProperty(data => data.NoSpaceBetweenParagraphsOfSameStyle = value);
            }
        }

        /// <summary>
        /// Gets or sets whether the paragraph should be kept with the next paragraph.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if the paragraph should be kept with the next paragraph; otherwise <see langword="false"/>.
        /// </value>
        public bool KeepWithNext
        {
            get
            {
                return ResolveValue(data => data.KeepWithNext) ?? false;
            }
            set
            {
                SetProperty(data => data.KeepWithNext = value);
            }
        }

        /// <summary>
        /// Gets or sets whether all the lines of the paragraph should be kept on the same page.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if all the lines of the paragraph should be kept on the same page; otherwise <see langword="false"/>.
        /// </value>
        public bool KeepLinesTogether
        {
            get
            {
                return ResolveValue(data => data.KeepLinesTogether) ?? false;
            }
            set
            {
                SetProperty(data => data.KeepLinesTogether = value);
            }
        }

        /// <summary>
        /// Gets or sets whether a page break should occur immediately before the paragraph.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if a page break should occur immediately before the paragraph; otherwise <see langword="false"/>.
        /// </value>
        public bool PageBreakBefore
        {
            get
            {
                return ResolveValue(data => data.PageBreakBefore) ?? false;
            }
            set
            {
                SetProperty(data => data.PageBreakBefore = value);
            }
        }

        /// <summary>
        /// Gets or sets whether widow and orphan control should be enabled for the paragraph.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if widow and orphan control should be enabled for the paragraph; otherwise <see langword="false"/>.
        /// </value>
        public bool WidowControl
        {
            get
            {
                return ResolveValue(data => data.WidowControl) ?? true;
            }
            set
            {
                SetProperty(data => data.WidowControl = value);
            }
        }

        /// <summary>
        /// Gets or sets whether the contents of the paragraph are displayed right to left rather than left to right.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if the contents of the paragraph are displayed right to left rather than left to right; otherwise <see langword="false"/>.
        /// </value>
        public bool RightToLeft
        {
            get
            {
                return ResolveValue(data => data.RightToLeft) ?? false;
            }
            set
            {
                SetProperty(data => data.RightToLeft = value);
            }
        }

        /// <summary>
        /// Gets or sets the color of the paragraph background.
        /// </summary>
        /// <value>
        /// The color of the paragraph background.
        /// </value>
        public Color BackgroundColor
        {
            get
            {
                // A missing shading on a level counts as unset, so resolution moves on to the next
                // level. The result is Color.Empty when no level has one.
                return ResolveValue(data => data.Shading == null ? new Nullable<Color>() : data.Shading.Value.Color) ?? Color.Empty;
            }
            set
            {
                // With no shading yet, only the color is filled and the other two shading parts
                // stay null. Existing shading keeps its other parts and only the color is
                // replaced.
                SetProperty(data => data.Shading = (data.Shading == null) ?
                    new ShadingData(null, null, value) : data.Shading.Value.SetColor(value));
            }
        }

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool SuppressAutoHyphens
        {
            get
            {
                return ResolveValue(data => data.SuppressAutoHyphens) ?? false;
            }
            set
            {
                SetProperty(data => data.SuppressAutoHyphens = value);
            }
        }

        /// <summary>
        /// Gets or sets whether the paragraph should suppress line numbering when the rest of the section uses line numbering.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if the paragraph should suppress line numbering when the rest of the section uses line numbering; otherwise <see langword="false"/>.
        /// </value>
        public bool SuppressLineNumbers
        {
            get
            {
                return ResolveValue(data => data.SuppressLineNumbers) ?? false;
            }
            set
            {
                SetProperty(data => data.SuppressLineNumbers = value);
            }
        }

        /// <summary>
        /// Gets or sets how word wrapping should occur for lines with no spaces between their elements.
        /// </summary>
        /// <value>
        /// <see langword="true"/> if the words could be wrapped when text goes beyond region boundaries; otherwise <see langword="false"/>.
        /// </value>
        public bool WordWrap
        {
            get
            {
                return ResolveValue(data => data.WordWrap) ?? true;
            }
            set
            {
                SetProperty(data => data.WordWrap = value);
            }
        }

        /// <summary>
        /// Gets or sets the paragraph borders.
        /// </summary>
        /// <value>
        /// The paragraph borders.
        /// </value>
        public MultipleBorders Borders
        {
            get
            {
                // The wrapper is created lazily once and reads through provider on every access.
                // Reassigning provider (as in ClearFormatting) leaves the cached wrapper bound to
                // the old provider.
                if (borders == null)
                {
                    borders = new MultipleBorders(
                        provider,
                        supportedBorderTypes,
                        borderIndex => ResolveValue(
                            data => data.Borders.Length == 0 ? new Nullable<SingleBorder>() : data.Borders[borderIndex]),
                        bordersDataSetter => FlyweightUtilities.ExecuteModify(provider, (ParagraphFormatData data) =>
                        {
                            // Writes start from a full-length empty array when none exists, so the
                            // setter can index any supported border type.
                            data.Borders = bordersDataSetter(
                                data.Borders.Length == 0 ? emptyBordersData : data.Borders);
                        }));
                }

                return borders;
            }
        }

        /// <summary>
        /// Gets the tab stops.
        /// </summary>
        /// <value>
        /// The tab stops.
        /// </value>
        public TabStopCollection Tabs
        {
            get
            {
                if (tabs == null)
                {
                    tabs = new TabStopCollection(
                        provider,
                        () => Data.Tabs ?? TabStopCollectionData.Empty,
                        newTabStopDataSetter => FlyweightUtilities.ExecuteModify(provider, (ParagraphFormatData data) =>
                        {
                            data.Tabs = newTabStopDataSetter(data.Tabs ?? TabStopCollectionData.Empty);
                        }));
                }

                return tabs;
            }
        }

        internal bool JoinBorder
        {
            get
            {
                // Unlike the other properties, this reads only this level's data without style
                // resolution, and it defaults to true.
                return Data.JoinBorder ?? true;
            }
            set
            {
                SetProperty(data => data.JoinBorder = value);
            }
        }

        internal ParagraphFormatRevision FormatRevision
        {
            get
            {
                return Data.FormatRevision;
            }
            set
            {
                SetProperty(data => data.FormatRevision = value);
            }
        }
        #endregion

        private void SetProperty(Action<ParagraphFormatData> action)
        {
            FlyweightUtilities.ExecuteModify(provider, action);
        }

        #region Equality
        public override void ClearFormatting()
        {
            // A format that owns its data gets fresh data. One sharing its owner's provider clears
            // the owner's item instead, so the owner sees the reset.
            if (provider is ParagraphFormatData)
            {
                provider = new ParagraphFormatData();
            }
            else
            {
                provider.Item = null;
            }
        }

        /// <summary>
        /// Equality is identity of the underlying provider, not equal property values;
        /// ResolvedEquals compares effective values.
        /// </summary>
        public override bool Equals(object obj)
        {
            return this == obj as ParagraphFormat;
        }

        internal bool ResolvedEquals(ParagraphFormat item)
        {
            return
                item != null &&
                Alignment == item.Alignment &&
                BackgroundColor == item.BackgroundColor &&
                Data.Borders == item.Data.Borders &&
                KeepLinesTogether == item.KeepLinesTogether &&
                KeepWithNext == item.KeepWithNext &&
                LeftIndentation == item.LeftIndentation &&
                LeftIndentationInternal == item.LeftIndentationInternal &&
                LineSpacing == item.LineSpacing &&
                LineSpacingRule == item.LineSpacingRule &&
                MirrorIndents == item.MirrorIndents &&
                NoSpaceBetweenParagraphsOfSameStyle == item.NoSpaceBetweenParagraphsOfSameStyle &&
                OutlineLevel == item.OutlineLevel &&
                PageBreakBefore == item.PageBreakBefore &&
                RightIndentation == item.RightIndentation &&
                RightToLeft == item.RightToLeft &&
                SpaceAfter == item.SpaceAfter &&
                SpaceAfterAuto == item.SpaceAfterAuto &&
                SpaceBefore == item.SpaceBefore &&
                SpaceBeforeAuto == item.SpaceBeforeAuto &&
                SpecialIndentation == item.SpecialIndentation &&
                SpecialIndentationInternal == item.SpecialIndentationInternal &&
                SuppressAutoHyphens == item.SuppressAutoHyphens &&
                SuppressLineNumbers == item.SuppressLineNumbers &&
                RuntimeHelper.StructuralEquals<TabStop>(Tabs, item.Tabs) &&
                WidowControl == item.WidowControl;
        }

        /// <summary>
        /// Consistent with operator ==, which compares providers by reference.
        /// </summary>
        public override int GetHashCode()
        {
            return provider.GetHashCode();
        }

        public static bool operator ==(ParagraphFormat first, ParagraphFormat second)
        {
            return ReferenceEquals(first, second) ||
                !ReferenceEquals(first, null) && !ReferenceEquals(second, null) && ReferenceEquals(first.provider, second.provider);
        }

        public static bool operator !=(ParagraphFormat first, ParagraphFormat second)
        {
            return !(first == second);
        }
        #endregion

        /// <summary>
        /// Creates a clone of the instance.
        /// </summary>
        /// <returns>The clone.</returns>
        public ParagraphFormat Clone()
        {
            return Clone(false);
        }

        /// <summary>
        /// Creates a clone of the instance.
        /// </summary>
        /// <param name="resolveValues">if set to <see langword="true"/>, resolves all inner property values.</param>
        /// <returns>The clone.</returns>
        public ParagraphFormat Clone(bool resolveValues)
        {
            var data = Data.Clone(resolveValues, this);

            // The clone is detached from the document, so it can be applied elsewhere without
            // carrying the source document.
            data.Document = null;

            return new ParagraphFormat(data);
        }

        internal bool ColumnBreakBefore
        {
            get
            {
                return ResolveValue(data => data.ColumnBreakBefore) ?? false;
            }
            set
            {
                SetProperty(data => data.ColumnBreakBefore = value);
            }
        }

        /// <summary>
        /// Merges the tab stops of every format level into the effective sorted list for layout.
        /// Returns null when no level defines tabs or when every stop is cleared.
        /// firstTabClearPosition is set only by a Clear stop that removed nothing, and only when it
        /// lies before the first remaining stop; otherwise it is 0.
        /// </summary>
        internal IList<TabStop> CalculateTabs(out double firstTabClearPosition)
        {
            firstTabClearPosition = 0;
            
            List<IList<TabStop>> tabStopCollections = new List<IList<TabStop>>();

            // The lambda returns null on every level, so ResolveValue keeps walking the whole
            // hierarchy and every level's Tabs gets collected, not just the first non-null one.
            ResolveValue(data =>
                {
                    if (data.Tabs != null)
                    {
                        tabStopCollections.Add(data.Tabs);
                    }

                    return null as object;
                });

            if (tabStopCollections.Count == 0)
            {
                return null;
            }

            // ResolveValue visits levels starting from this format, so reversing makes the
            // outermost level apply first and nearer levels override it. For example, a style tab
            // at 36 is removed by a direct Clear at 36, but a direct tab at 36 survives only
            // because it is applied after the style.
            tabStopCollections.Reverse();
            // Keyed by position, so a later level's stop at the same position replaces an earlier
            // one instead of adding a duplicate.
            var tabs = new Dictionary<double, TabStop>();

            foreach (IList<TabStop> tabStops in tabStopCollections)
            {
                foreach (TabStop tabStop in tabStops)
                {
                    if (tabStop.Alignment == TabStopAlignment.Clear)
                    {
                        // A Clear that matched no stop still counts. Its smallest such position is
                        // kept so layout can clear tabs up to it on other levels.
                        if (!tabs.Remove(tabStop.Position))
                        {                            
                            //Tabs still should be cleared from the borders based on other format levels
                            if (firstTabClearPosition == 0)
                            {
                                firstTabClearPosition = tabStop.Position;
                            }
                            else if (tabStop.Position < firstTabClearPosition)
                            {
                                firstTabClearPosition = tabStop.Position;
                            }
                        }
                    }
                    else
                    {
                        tabs[tabStop.Position] = tabStop;
                    }
                }
            }

            if (tabs.Count == 0)
            {
                return null; 
            }

            var result = new TabStop[tabs.Count];
            tabs.Values.CopyTo(result, 0);

            Array.Sort<TabStop>(result, (x, y) => x.Position.CompareTo(y.Position));

            // A recorded clear position that is not before the first real stop is dropped. For
            // example, clears at 20 and stops at 10 and 30 give 0, while a clear at 5 with the
            // same stops keeps 5. result is non-empty here because the empty case returned above.
            if (firstTabClearPosition != 0 && 
                !(firstTabClearPosition < result[0].Position))
            {
                firstTabClearPosition = 0;
            }

            return result;
        }

        private T ResolveValue<T>(Func<ParagraphFormatData, T> resolverFunc)
        {
            return ResolveValue(provider, resolverFunc, doc => doc);
        }

        internal class LeftOrSpecialIndentationResolver
        {
            public static LeftOrSpecialIndentationResolver Create(Func<ParagraphFormatData, double?> resolverFunc)
            {
                return new LeftOrSpecialIndentationResolver(resolverFunc);
            }

            private readonly Func<ParagraphFormatData, double?> resolverFunc;

            private LeftOrSpecialIndentationResolver(Func<ParagraphFormatData, double?> resolverFunc)
            {
                this.resolverFunc = resolverFunc;
            }

            public double? Resolve(ParagraphFormatData data)
            {
                return resolverFunc(data);
            }
        }
    }
}
