/*
 * Holds a paragraph's formatting on top of a provider of ParagraphFormatData: setters pass a
 * change to the provider's ExecuteModify, and getters ask the base ResolveValue for a value,
 * falling back to a fixed default when none is found. Borders and Tabs are wrappers created on
 * first use that read and replace arrays in that same data. Left indentation is stored with any
 * positive special indentation included, and the public properties add or remove it. Equality
 * means sharing one provider, while ResolvedEquals compares the values that would be shown.
 * CalculateTabs merges every tab list it is handed into one sorted list.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using External.Fixed.Structure;

namespace RalsaLin.Document
{
    public sealed class ParagraphFormat : Format
    {
        /// <summary>
        /// Source of the data behind every property; ClearFormatting may replace it, and ==
        /// compares it by reference.
        /// </summary>
        internal IFormatProvider<ParagraphFormatData> provider;

        /// <summary>
        /// Built on first use of Borders and Tabs and then reused.
        /// </summary>
        private MultipleBorders borders;
        private TabStopCollection tabs;

        /// <summary>
        /// Six border sides, in the order the borders wrapper and the data arrays index them.
        /// </summary>
        internal static readonly SingleBorderType[] supportedBorderTypes = new SingleBorderType[] { SingleBorderType.Top,
        SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right, SingleBorderType.InsideHorizontal, SingleBorderType.InsideVertical };
        internal static readonly MultipleBordersData emptyBordersData = new MultipleBordersData(supportedBorderTypes.Length);

        #region Constructors

        /// <summary>
        /// A new format owns fresh data of its own, which serves as its own provider.
        /// </summary>
        public ParagraphFormat() : this(new ParagraphFormatData())
        {
        }
        internal ParagraphFormat(IFormatProvider<ParagraphFormatData> provider)
        {
            if (provider == null)
                throw new ArgumentNullException("provider");
            this.provider = provider;
        }

        #endregion

        internal ParagraphFormatData Data { get { return provider.Item; } }
        /// <summary>
        /// The data goes through a provider-typed local because a ref argument must match the
        /// parameter's type exactly.
        /// </summary>
        internal void SetData(ParagraphFormatData data)
        {
            IFormatProvider<ParagraphFormatData> dataProvider = data;
            Format.SetOwner<ParagraphFormatData, IFormatProvider<ParagraphFormatData>>(provider, ref dataProvider);
        }
        internal void SetOwner(IFormatProvider<ParagraphFormatData> parent, ref ParagraphFormatData paragraphFormatDataField)
        {
            SetOwner(parent, ref provider, ref paragraphFormatDataField);
        }
        protected override DocumentModel DocumentCore { get { return Data.Document; } }

        #region Properties

        public ParagraphStyle Style
        {
            get
            {
                return Data.Style;
            }
            set
            {
                CheckStyleSetting(value);
                SetProperty(data => data.Style = value);
            }
        }

        public HorizontalAlignment Alignment
        {
            get { return ResolveValue(data => data.Alignment).GetValueOrDefault(); }
            set { SetProperty(data => data.Alignment = value); }
        }

        public OutlineLevel OutlineLevel
        {
            get { return ResolveValue(data => data.OutlineLevel).GetValueOrDefault(); }
            set { SetProperty(data => data.OutlineLevel = value); }
        }

        /// <summary>
        /// Public value excludes a positive special indentation, e.g. internal 50 with special 20
        /// reads as 30, and setting 40 stores 60; a negative special is ignored.
        /// </summary>
        public double LeftIndentation
        {
            get { return LeftIndentationInternal - Math.Max(SpecialIndentationInternal, 0); }
            set { LeftIndentationInternal = value + Math.Max(SpecialIndentationInternal, 0); }
        }
        internal double LeftIndentationInternal
        {
            // Reads the raw stored value, which includes any positive special indentation.
            get { return ResolveValue(LeftOrSpecialIndentationResolver.Create(data => data.LeftIndentation).Resolve).GetValueOrDefault(); }
            set { SetProperty(data => data.LeftIndentation = value); }
        }

        public double RightIndentation
        {
            get { return ResolveValue(data => data.RightIndentation).GetValueOrDefault(); }
            set { SetProperty(data => data.RightIndentation = value); }
        }

        public double SpecialIndentation
        {
            get { return SpecialIndentationInternal; }
            set
            {
                // The previous positive special is read first, then the new value is stored and
                // the internal left indentation is shifted by the difference, so the public
                // LeftIndentation stays unchanged; a negative value counts as zero.
                double shift = Math.Max(value, 0) - Math.Max(SpecialIndentationInternal, 0);
                SpecialIndentationInternal = value;
                if (shift != 0)
                    LeftIndentationInternal += shift;
            }
        }

        internal double SpecialIndentationInternal
        {
            get { return ResolveValue(LeftOrSpecialIndentationResolver.Create(data => data.SpecialIndentation).Resolve).GetValueOrDefault(); }
            set { SetProperty(data => data.SpecialIndentation = value); }
        }

        public bool MirrorIndents
        {
            get { return ResolveValue(data => data.MirrorIndents).GetValueOrDefault(); }
            set { SetProperty(data => data.MirrorIndents = value); }
        }

        /// <summary>
        /// Storing an explicit value clears the auto flag, so the explicit spacing is the one that
        /// applies afterwards.
        /// </summary>
        public double SpaceBefore
        {
            get { return ResolveValue(data => data.SpaceBefore).GetValueOrDefault(); }
            set
            {
                SetProperty(data => data.SpaceBefore = value);
                if (SpaceBeforeAuto)
                    SpaceBeforeAuto = false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool SpaceBeforeAuto
        {
            get { return ResolveValue(data => data.SpaceAutoBefore).GetValueOrDefault(); }
            set { SetProperty(data => data.SpaceAutoBefore = value); }
        }

        /// <summary>
        /// Same as SpaceBefore: an explicit value turns off automatic spacing after.
        /// </summary>
        public double SpaceAfter
        {
            get { return ResolveValue(data => data.SpaceAfter).GetValueOrDefault(); }
            set
            {
                SetProperty(data => data.SpaceAfter = value);
                if (SpaceAfterAuto)
                    SpaceAfterAuto = false;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool SpaceAfterAuto
        {
            get { return ResolveValue(data => data.SpaceAutoAfter).GetValueOrDefault(); }
            set { SetProperty(data => data.SpaceAutoAfter = value); }
        }

        public double LineSpacing
        {
            // With nothing set, spacing resolves to 1 with the Multiple rule, i.e. single spacing.
            get { return ResolveValue(data => data.LineSpacing) ?? 1d; }
            set { SetProperty(data => data.LineSpacing = value); }
        }

        public LineSpacingRule LineSpacingRule
        {
            get { return ResolveValue(data => data.LineSpacingRule) ?? LineSpacingRule.Multiple; }
            set { SetProperty(data => data.LineSpacingRule = value); }
        }

        public bool NoSpaceBetweenParagraphsOfSameStyle
        {
            get { return ResolveValue(data => data.NoSpaceBetweenParagraphsOfSameStyle).GetValueOrDefault(); }
            set { SetProperty(data => data.NoSpaceBetweenParagraphsOfSameStyle = value); }
        }

        public bool KeepWithNext
        {
            get { return ResolveValue(data => data.KeepWithNext).GetValueOrDefault(); }
            set { SetProperty(data => data.KeepWithNext = value); }
        }

        public bool KeepLinesTogether
        {
            get { return ResolveValue(data => data.KeepLinesTogether).GetValueOrDefault(); }
            set { SetProperty(data => data.KeepLinesTogether = value); }
        }

        public bool PageBreakBefore
        {
            get { return ResolveValue(data => data.PageBreakBefore).GetValueOrDefault(); }
            set { SetProperty(data => data.PageBreakBefore = value); }
        }

        public bool WidowControl
        {
            get { return ResolveValue(data => data.WidowControl) ?? true; }
            set { SetProperty(data => data.WidowControl = value); }
        }

        public bool RightToLeft
        {
            get { return ResolveValue(data => data.RightToLeft).GetValueOrDefault(); }
            set { SetProperty(data => data.RightToLeft = value); }
        }

        public Color BackgroundColor
        {
            // Reads the colour of the shading that resolves; with no shading or colour anywhere,
            // Color.Empty.
            get { return ResolveValue(data => (data.Shading.HasValue ? data.Shading.Value.Color : new Color?())) ?? Color.Empty; }
            set
            {
                // Only the colour changes when shading exists; otherwise new shading is made whose
                // other two fields are null.
                SetProperty(data => data.Shading = (data.Shading.HasValue ? data.Shading.Value.SetColor(value) :
                    new ShadingData(null, null, value)));
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool SuppressAutoHyphens
        {
            get { return ResolveValue(data => data.SuppressAutoHyphens).GetValueOrDefault(); }
            set { SetProperty(data => data.SuppressAutoHyphens = value); }
        }

        public bool SuppressLineNumbers
        {
            get { return ResolveValue(data => data.SuppressLineNumbers).GetValueOrDefault(); }
            set { SetProperty(data => data.SuppressLineNumbers = value); }
        }

        public bool WordWrap
        {
            get { return ResolveValue(data => data.WordWrap) ?? true; }
            set { SetProperty(data => data.WordWrap = value); }
        }

        public MultipleBorders Borders
        {
            get
            {
                // The getter yields null for a side when the data holds no border array, and the
                // setter starts from emptyBordersData in that case, so a first write yields a full
                // array of six entries.
                if (borders == null)
                {
                    borders = new MultipleBorders(provider, supportedBorderTypes, borderIndex => ResolveValue(data => (data.Borders.Length == 0 ? null : data.Borders[borderIndex])), bordersDataSetter =>
                    {
                        provider.ExecuteModify(data => data.Borders = bordersDataSetter(data.Borders.Length == 0 ? emptyBordersData : data.Borders));
                    });
                }
                return borders;
            }
        }

        public TabStopCollection Tabs
        {
            get
            {
                if (tabs == null)
                {
                    // A missing tab list reads as TabStopCollectionData.Empty, and a first write
                    // starts from it too.
                    tabs = new TabStopCollection(provider, () => Data.Tabs ?? TabStopCollectionData.Empty, tabStopsDataSetter =>
                    {
                        provider.ExecuteModify(data => data.Tabs = tabStopsDataSetter(data.Tabs ?? TabStopCollectionData.Empty));
                    });
                }
                return tabs;
            }
        }

        /// <summary>
        /// Unlike most properties, read from this format's own data only, and true when unset.
        /// </summary>
        internal bool JoinBorder { get { return Data.JoinBorder ?? true; } set { SetProperty(data => data.JoinBorder = value); } }

        #endregion

        internal ParagraphFormatRevision FormatRevision
        {
            // Read from this format's own data only, without resolution.
            get { return Data.FormatRevision; }
            set { SetProperty(data => data.FormatRevision = value); }
        }

        private void SetProperty(Action<ParagraphFormatData> action)
        {
            provider.ExecuteModify(action);
        }

        public override void ClearFormatting()
        {
            // Own data is replaced by fresh empty data; for a shared provider only its item is
            // cleared.
            if (provider is ParagraphFormatData)
                provider = new ParagraphFormatData();
            else provider.Item = null;
        }

        /// <summary>
        /// Equal only when both formats share the same provider; equal values in separate data do
        /// not count.
        /// </summary>
        public override bool Equals(object obj)
        {
            return this == (obj as ParagraphFormat);
        }
        /// <summary>
        /// Compares resolved property values one by one, except Borders, whose stored arrays are
        /// compared with ==, and Tabs, compared by structure.
        /// </summary>
        internal bool ResolvedEquals(ParagraphFormat item)
        {
            return item != null && Alignment == item.Alignment && BackgroundColor == item.BackgroundColor && Data.Borders == item.Data.Borders && KeepLinesTogether == item.KeepLinesTogether &&
                    KeepWithNext == item.KeepWithNext && LeftIndentation == item.LeftIndentation && LeftIndentationInternal == item.LeftIndentationInternal && LineSpacing == item.LineSpacing &&
                    LineSpacingRule == item.LineSpacingRule && MirrorIndents == item.MirrorIndents && NoSpaceBetweenParagraphsOfSameStyle == item.NoSpaceBetweenParagraphsOfSameStyle &&
                    OutlineLevel == item.OutlineLevel && PageBreakBefore == item.PageBreakBefore && RightIndentation == item.RightIndentation && RightToLeft == item.RightToLeft &&
                    SpaceAfter == item.SpaceAfter && SpaceAfterAuto == item.SpaceAfterAuto && SpaceBefore == item.SpaceBefore && SpaceBeforeAuto == item.SpaceBeforeAuto &&
                    SpecialIndentation == item.SpecialIndentation && SpecialIndentationInternal == item.SpecialIndentationInternal && SuppressAutoHyphens == item.SuppressAutoHyphens &&
                    SuppressLineNumbers == item.SuppressLineNumbers && Tabs.StructuralEquals(item.Tabs) && WidowControl == item.WidowControl;
        }
        /// <summary>
        /// Hashes the provider, in line with Equals and ==.
        /// </summary>
        public override int GetHashCode()
        {
            return provider.GetHashCode();
        }
        public static bool operator ==(ParagraphFormat first, ParagraphFormat second)
        {
            return ReferenceEquals(first, second) || (!ReferenceEquals(first, null) && !ReferenceEquals(second, null) && ReferenceEquals(first.provider, second.provider));
        }
        public static bool operator !=(ParagraphFormat first, ParagraphFormat second)
        {
            return !(first == second);
        }

        public ParagraphFormat Clone()
        {
            return Clone(false);
        }
        /// <summary>
        /// The cloned data gets no document, so the copy stands apart from any document;
        /// resolveValues is passed to the data's Clone along with this format.
        /// </summary>
        public ParagraphFormat Clone(bool resolveValues)
        {
            ParagraphFormatData data = Data.Clone(resolveValues, this);
            data.Document = null;
            return new ParagraphFormat(data);
        }

        internal bool ColumnBreakBefore { get { return ResolveValue(data => data.ColumnBreakBefore).GetValueOrDefault(); } set { SetProperty(data => data.ColumnBreakBefore = value); } }

        /// <summary>
        /// Returns tab stops sorted by position, or null when no tab list or no stop is left;
        /// firstTabClearPosition is the lowest clear position that matched no stop, kept only if it
        /// lies before the first result stop, otherwise 0.
        /// </summary>
        internal IList<TabStop> CalculateTabs(out double firstTabClearPosition)
        {
            firstTabClearPosition = 0;
            List<IList<TabStop>> tabStopCollections = new List<IList<TabStop>>();
            // The lambda returns null for every data, so every non-null Tabs list it is handed is
            // gathered.
            ResolveValue<object>(data => { if (data.Tabs != null) tabStopCollections.Add(data.Tabs); return null; });
            if (tabStopCollections.Count == 0)
                return null;

            // After reversing, lists gathered earlier are applied last and override stops at the
            // same position.
            tabStopCollections.Reverse();
            Dictionary<double, TabStop> tabStops = new Dictionary<double, TabStop>();
            // Keyed by position, so a later stop at one position replaces an earlier one, and a
            // Clear entry removes the stop at that exact position.
            foreach (IList<TabStop> list in tabStopCollections)
                foreach (TabStop tabStop in list)
                    if (tabStop.Alignment == TabStopAlignment.Clear)
                    {
                        bool removed = tabStops.Remove(tabStop.Position);
                        // A clear that removed nothing is remembered; a stored 0 counts as none
                        // yet, so the smallest such position wins.
                        if (!removed)
                        {
                            if (firstTabClearPosition == 0)
                                firstTabClearPosition = tabStop.Position;
                            else if (tabStop.Position < firstTabClearPosition)
                                firstTabClearPosition = tabStop.Position;
                        }
                    }
                    else tabStops[tabStop.Position] = tabStop;
            if (tabStops.Count == 0)
                return null;

            TabStop[] result;
            result = new TabStop[tabStops.Count];
            tabStops.Values.CopyTo(result, 0);
            Array.Sort(result, (x, y) => x.Position.CompareTo(y.Position));

            // Example: stops left at 72 and clears at 18 and 100 that matched nothing; 18 is kept
            // since 18 < 72, while a lone clear at 100 would give 0.
            if (firstTabClearPosition == 0 || !(firstTabClearPosition < result[0].Position))
                firstTabClearPosition = 0;
            return result;
        }

        #region ResolveValue
        /// <summary>
        /// Passes this format's provider, with an identity selector, to the base resolver.
        /// </summary>
        T ResolveValue<T>(Func<ParagraphFormatData, T> resolverFunc)
        {
            return ResolveValue<ParagraphFormatData, T>(provider, resolverFunc, doc => doc);
        }
        #endregion
        /// <summary>
        /// Wraps an indentation selector so its Resolve method can be handed to ResolveValue;
        /// Resolve simply invokes the selector.
        /// </summary>
        internal class LeftOrSpecialIndentationResolver
        {
            private readonly Func<ParagraphFormatData, double?> resolverFunc;
            public static LeftOrSpecialIndentationResolver Create(Func<ParagraphFormatData, double?> resolverFunc)
            {
                return new LeftOrSpecialIndentationResolver(resolverFunc);
            }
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
