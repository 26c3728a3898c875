/*
 * Exposes a paragraph's formatting (alignment, indents, spacing, pagination flags, colour,
 * borders, tabs and style) as typed properties over a ParagraphFormatData record held by an
 * IFormatProvider. Each scalar getter passes a lambda to ResolveValue, which reads the provider's
 * data, or a throwaway default provider's data when none is attached. Where that value is null,
 * the getter falls back to a ParagraphFormatData default. Writes go through SetProperty or the
 * border and tab setters, which attach an InnerFormatProvider on the first write and then read,
 * change and write back the data. Borders and Tabs are lazily built views that call back into this
 * class through delegates, while equality and Clone work on resolved values rather than raw data.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;
namespace RalsaLin.Office.Document
{
    public sealed class ParagraphFormat : Format
    {
        /// <summary>
        /// The four sides supported by the Borders view, handed to OwnerMultipleBordersInfo when
        /// Borders is first read.
        /// </summary>
        internal static readonly SingleBorderType[] supportedBorderTypes = new[] { SingleBorderType.Top, SingleBorderType.Left, SingleBorderType.Bottom, SingleBorderType.Right };
        private static readonly MultipleBordersData noBorders = new MultipleBordersData(4);

        /// <summary>
        /// Source of this format's data. It is null until the internal constructor or SetOwner sets
        /// it, or until the first write through SetProperty, SetMultipleBording or
        /// SetTabStopCollectionData creates one; while it is null, reads resolve against a
        /// temporary default provider.
        /// </summary>
        private IFormatProvider<ParagraphFormatData> provider;
        /// <summary>
        /// Cached views, created on first access to Borders and Tabs so that repeated reads return
        /// the same object.
        /// </summary>
        private MultipleBorders borders;
        private TabStopCollection tabs;

        #region Constructors

        public ParagraphFormat()
        {
        }

        /// <summary>
        /// Binds to an existing provider, so reads and writes go straight to its data.
        /// </summary>
        internal ParagraphFormat(IFormatProvider<ParagraphFormatData> provider)
        {
            this.provider = provider;
        }

        #endregion

        #region Properties

        /// <summary>
        /// With no provider this returns the default data from a temporary provider built by
        /// ResolveValue, and nothing is stored.
        /// </summary>
        ParagraphFormatData Data { get { return provider == null ? ResolveValue(data => data) : provider.GetData(); } }

        /// <summary>
        /// Requires an attached provider, because unlike SetProperty this method does no lazy
        /// creation.
        /// </summary>
        internal void SetData(ParagraphFormatData data)
        {
            provider.SetData(data);
        }

        /// <summary>
        /// Null while unattached; SetProperty depends on this, so a provider it creates always gets
        /// the default resolver.
        /// </summary>
        protected override DocumentModel DocumentCore { get { return provider == null ? null : provider.DocumentModel; } }

        /// <summary>
        /// Set external IFormatProvider and external structure to field structure.
        /// </summary>
        internal void SetOwner(IFormatProvider<ParagraphFormatData> parent, ref ParagraphFormatData paragraphFormatDataField)
        {
            // The provider is replaced before the data is pushed, so the data lands in the new
            // parent; the ref argument is read but not changed.
            this.provider = parent;
            provider.SetData(paragraphFormatDataField);
        }

        public ParagraphStyle Style
        {
            get
            {
                ParagraphStyle value = null;
                // ResolveValue needs a result type, so the lambda captures Style through the
                // closure and returns a dummy null object.
                Func<ParagraphFormatData, object> resolver = (data) => { value = data.Style; return null; };
                this.ResolveValue(resolver);
                return value;
            }
            set
            {
                this.SetProperty((data) => data.Style = value);
            }
        }

        public HorizontalAlignment Alignment
        {
            // ResolveValue yields a nullable value, and null means no value was set, so the class
            // default applies; the properties below follow the same pattern.
            get { return ResolveValue(data => data.Alignment) ?? ParagraphFormatData.DefaultAlignment; }
            set { SetProperty(data => data.Alignment = value); }
        }

        public OutlineLevel OutlineLevel
        {
            get { return ResolveValue(data => data.OutlineLevel) ?? ParagraphFormatData.DefaultOutlineLevel; }
            set { SetProperty(data => data.OutlineLevel = value); }
        }

        public double LeftIndentation
        {
            get { return ResolveValue(data => data.LeftIndentation) ?? ParagraphFormatData.DefaultLeftIndentation; }
            set { SetProperty(data => data.LeftIndentation = value); }
        }

        /// <summary>
        /// Reads and writes the same LeftIndentation slot as the public property.
        /// </summary>
        internal double LeftIndentationInternal
        {
            get { return ResolveValue(data => data.LeftIndentation) ?? ParagraphFormatData.DefaultLeftIndentation; }
            set { SetProperty(data => data.LeftIndentation = value); }
        }

        public double RightIndentation
        {
            get { return ResolveValue(data => data.RightIndentation) ?? ParagraphFormatData.DefaultRightIndentation; }
            set { SetProperty(data => data.RightIndentation = value); }
        }

        public double SpecialIndentation
        {
            get { return ResolveValue(data => data.SpecialIndentation) ?? ParagraphFormatData.DefaultSpecialIndentation; }
            set { SetProperty(data => data.SpecialIndentation = value); }
        }

        /// <summary>
        /// Reads and writes the same SpecialIndentation slot as the public property.
        /// </summary>
        internal double SpecialIndentationInternal
        {
            get { return ResolveValue(data => data.SpecialIndentation) ?? ParagraphFormatData.DefaultSpecialIndentation; }
            set { SetProperty(data => data.SpecialIndentation = value); }
        }

        public bool MirrorIndents
        {
            get { return ResolveValue(data => data.MirrorIndents) ?? ParagraphFormatData.DefaultMirrorIndents; }
            set { SetProperty(data => data.MirrorIndents = value); }
        }

        /// <summary>
        /// The Distance (in points) from the preceding paragraph to this paragraph.
        /// </summary>
        public double SpaceBefore
        {
            get { return ResolveValue(data => data.SpaceBefore) ?? ParagraphFormatData.DefaultSpaceBefore; }
            set { SetProperty(data => data.SpaceBefore = value); }
        }

        /// <summary>
        /// Indicates that paragraph spacing is determined by the receiving apllication.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool SpaceBeforeAuto
        {
            get { return ResolveValue(data => data.SpaceBeforeAuto) ?? ParagraphFormatData.DefaultSpaceBeforeAuto; }
            set { SetProperty(data => data.SpaceBeforeAuto = value); }
        }

        /// <summary>
        /// The Distance (in points) between the paragraph and that next paragraph.
        /// </summary>
        public double SpaceAfter
        {
            get { return ResolveValue(data => data.SpaceAfter) ?? ParagraphFormatData.DefaultSpaceAfter; }
            set { SetProperty(data => data.SpaceAfter = value); }
        }

        /// <summary>
        /// Gets or sets a value that indicates whether the paragraph spacing is determined by the receiving application. 
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal bool SpaceAfterAuto
        {
            get { return ResolveValue(data => data.SpaceAfterAuto) ?? ParagraphFormatData.DefaultSpaceAfterAuto; }
            set { SetProperty(data => data.SpaceAfterAuto = value); }
        }

        public double LineSpacing
        {
            get { return ResolveValue(data => data.LineSpacing) ?? ParagraphFormatData.DefaultLineSpacing; }
            set { SetProperty(data => data.LineSpacing = value); }
        }

        public LineSpacingRule LineSpacingRule
        {
            get { return ResolveValue(data => data.LineSpacingRule) ?? ParagraphFormatData.DefaultLineSpacingRule; }
            set { SetProperty(data => data.LineSpacingRule = value); }
        }

        public bool NoSpaceBetweenParagraphsOfSameStyle
        {
            get { return ResolveValue(data => data.NoSpaceBetweenParagraphsOfSameStyle) ?? ParagraphFormatData.DefaultNoSpaceBetweenParagraphsOfSameStyle; }
            set { SetProperty(data => data.NoSpaceBetweenParagraphsOfSameStyle = value); }
        }

        public bool KeepWithNext
        {
            get { return ResolveValue(data => data.KeepWithNext) ?? ParagraphFormatData.DefaultKeepWithNext; }
            set { SetProperty(data => data.KeepWithNext = value); }
        }

        public bool KeepLinesTogether
        {
            get { return ResolveValue(data => data.KeepLinesTogether) ?? ParagraphFormatData.DefaultKeepLinesTogether; }
            set { SetProperty(data => data.KeepLinesTogether = value); }
        }

        public bool PageBreakBefore
        {
            get { return ResolveValue(data => data.PageBreakBefore) ?? ParagraphFormatData.DefaultPageBreakBefore; }
            set { SetProperty(data => data.PageBreakBefore = value); }
        }

        public bool WidowControl
        {
            get { return ResolveValue(data => data.WidowControl) ?? ParagraphFormatData.DefaultWidowControl; }
            set { SetProperty(data => data.WidowControl = value); }
        }

        public bool RightToLeft
        {
            get { return ResolveValue(data => data.RightToLeft) ?? ParagraphFormatData.DefaultRightToLeft; }
            set { SetProperty(data => data.RightToLeft = value); }
        }

        public Color BackgroundColor
        {
            get { return ResolveValue(data => data.BackgroundColor) ?? ParagraphFormatData.DefaultBackgroundColor; }
            set { SetProperty(data => data.BackgroundColor = value); }
        }

        public MultipleBorders Borders
        {
            get { return borders ?? (borders = new MultipleBorders(new OwnerMultipleBordersInfo(this, supportedBorderTypes, GetSingleBorder, SetMultipleBording))); }
        }

        public TabStopCollection Tabs
        {
            get { return tabs ?? (tabs = new TabStopCollection(this, GetTabStopCollectionData, SetTabStopCollectionData)); }
        }
        #endregion

        /// <summary>
        /// Shared write path for the scalar properties. On the first write it creates an
        /// InnerFormatProvider seeded with ParagraphFormatData.Default; because provider is still
        /// null at that point, DocumentCore returns null and CreateResolver picks the default
        /// resolver. The data is then fetched, changed by the action and written back through
        /// SetData so the provider records the change.
        /// </summary>
        void SetProperty(Action<ParagraphFormatData> action)
        {
            if (provider == null)
            {
                provider = new InnerFormatProvider<ParagraphFormatData>(CreateResolver<ParagraphFormatData>(DocumentCore), ParagraphFormatData.Default);
            }
            ParagraphFormatData data = provider.GetData();
            action(data);
            provider.SetData(data);
        }

        #region Methods

        /// <summary>
        /// Sets every field to null rather than to its default, including Style, Borders and Tabs.
        /// The getters then return their defaults unless the provider's resolver supplies a value.
        /// </summary>
        public override void ClearFormatting()
        {
            SetProperty((data) =>
            {
                data.Style = null;
                data.Alignment = null;
                data.OutlineLevel = null;
                data.LeftIndentation = null;
                data.RightIndentation = null;
                data.SpecialIndentation = null;
                data.MirrorIndents = null;
                data.SpaceBefore = null;
                data.SpaceBeforeAuto = null;
                data.SpaceAfter = null;
                data.SpaceAfterAuto = null;
                data.LineSpacing = null;
                data.LineSpacingRule = null;
                data.NoSpaceBetweenParagraphsOfSameStyle = null;
                data.KeepWithNext = null;
                data.KeepLinesTogether = null;
                data.PageBreakBefore = null;
                data.WidowControl = null;
                data.RightToLeft = null;
                data.BackgroundColor = null;
                data.Borders = null;
                data.Tabs = null;
            });
        }

        /// <summary>
        /// Compares effective values read through the getters, not the raw data, so an unset
        /// property matches one set explicitly to its default. For example, a format with nothing
        /// set and one whose Alignment is set to ParagraphFormatData.DefaultAlignment match on that
        /// field. Borders, Style and Tabs are compared through their own Equals.
        /// </summary>
        public override bool Equals(object obj)
        {
            ParagraphFormat other = obj as ParagraphFormat;
            
            if (other == null)
                return false;

            return
                object.Equals(Alignment, other.Alignment) &&
                object.Equals(OutlineLevel, other.OutlineLevel) &&
                object.Equals(MirrorIndents, other.MirrorIndents) &&
                object.Equals(LeftIndentation, other.LeftIndentation) &&
                object.Equals(RightIndentation, other.RightIndentation) &&
                object.Equals(SpecialIndentation, other.SpecialIndentation) &&
                object.Equals(SpaceBefore, other.SpaceBefore) &&
                object.Equals(SpaceAfter, other.SpaceAfter) &&
                object.Equals(LineSpacing, other.LineSpacing) &&
                object.Equals(LineSpacingRule, other.LineSpacingRule) &&
                object.Equals(NoSpaceBetweenParagraphsOfSameStyle, other.NoSpaceBetweenParagraphsOfSameStyle) &&
                object.Equals(SpaceBeforeAuto, other.SpaceBeforeAuto) &&
                object.Equals(SpaceAfterAuto, other.SpaceAfterAuto) &&
                object.Equals(KeepLinesTogether, other.KeepLinesTogether) &&
                object.Equals(KeepWithNext, other.KeepWithNext) &&
                object.Equals(PageBreakBefore, other.PageBreakBefore) &&
                object.Equals(WidowControl, other.WidowControl) &&
                object.Equals(RightToLeft, other.RightToLeft) &&
                object.Equals(BackgroundColor, other.BackgroundColor) &&
                object.Equals(Borders, other.Borders) &&
                object.Equals(Style, other.Style) &&
                object.Equals(Tabs, other.Tabs);
        }

        /// <summary>
        /// Uses the provider's hash when a provider is attached and the base object hash otherwise.
        /// </summary>
        public override int GetHashCode()
        {
            return provider == null ? base.GetHashCode() : provider.GetHashCode();
        }

        public static bool operator ==(ParagraphFormat first, ParagraphFormat second)
        {
            // The static object.Equals returns true for two nulls and false when only one side is
            // null, and otherwise calls the override above.
            return Equals(first, second);
        }

        public static bool operator !=(ParagraphFormat first, ParagraphFormat second)
        {
            return !Equals(first, second);
        }

        /// <summary>
        /// Copies resolved values, not raw data, so the clone stores explicit values even for
        /// properties this format only inherited or left at default. Each setter on the new
        /// instance goes through SetProperty, which attaches the clone's own provider on the first
        /// assignment.
        /// </summary>
        public ParagraphFormat Clone()
        {
            ParagraphFormat result = new ParagraphFormat();
            result.Alignment = Alignment;
            result.OutlineLevel = OutlineLevel;
            result.MirrorIndents = MirrorIndents;
            result.LeftIndentation = LeftIndentation;
            result.RightIndentation = RightIndentation;
            result.SpecialIndentation = SpecialIndentation;
            result.SpaceBefore = SpaceBefore;
            result.SpaceAfter = SpaceAfter;
            result.SpaceBeforeAuto = SpaceBeforeAuto;
            result.SpaceAfterAuto = SpaceAfterAuto;
            result.LineSpacing = LineSpacing;
            result.LineSpacingRule = LineSpacingRule;
            result.NoSpaceBetweenParagraphsOfSameStyle = NoSpaceBetweenParagraphsOfSameStyle;
            result.KeepLinesTogether = KeepLinesTogether;
            result.KeepWithNext = KeepWithNext;
            result.PageBreakBefore = PageBreakBefore;
            result.WidowControl = WidowControl;
            result.RightToLeft = RightToLeft;
            result.BackgroundColor = BackgroundColor;
            result.Style = Style;
            // Borders and Tabs have no setters, so their contents are copied into the clone's
            // lazily created views.
            result.Borders.Assign(Borders);
            result.Tabs.AddRange(Tabs.InnerList);
            
            return result;
        }

        /// <summary>
        /// Builds the effective tab stops by collecting each non-empty tab list along the owned
        /// formatting chain, with metadata excluded, and then adding this format's own list if it
        /// has entries. If no chain entry has tabs, this format's list is returned as it is,
        /// without sorting. Otherwise the lists go through TabStopHelper.InnerUnion and are then
        /// sorted.
        /// </summary>
        internal IList<TabStop> CalculateTabs()
        {
            List<IList<TabStop>> tabStopCollections = new List<IList<TabStop>>();
            foreach (ParagraphFormat formatting in GetOwnedFormattingChain<ParagraphFormat>(OwnedFormattingOptions.ExceptingMetadata))
                if (formatting.Tabs.Count > 0)
                    tabStopCollections.Add(formatting.Tabs.InnerList);
            if (tabStopCollections.Count <= 0)
                return Tabs.InnerList;
            if (Tabs.Count > 0)
                tabStopCollections.Add(Tabs.InnerList);

            TabStop[] result = TabStopHelper.InnerUnion(tabStopCollections, true);
            // Sorts ascending by Position, so stops at 72 and 36 come back as 36, 72.
            Array.Sort(result, TabStopCompare);
            return result;
        }

        /// <summary>
        /// Looks up one side by index in the resolved border data, and returns null when that data
        /// carries no Borders at all.
        /// </summary>
        private SingleBorder? GetSingleBorder(int borderIndex)
        {
            return this.ResolveValue(delegate(ParagraphFormatData data)
            {
                if (data.Borders == null)
                {
                    return default(SingleBorder?);
                }
                return data.Borders.GetProperty(borderIndex);
            });
        }

        /// <summary>
        /// Write path for the Borders view. The setter receives the current MultipleBordersData,
        /// which may be null, and returns its replacement. Unlike SetProperty, this passes null to
        /// CreateResolver directly, with the same result of a default resolver.
        /// </summary>
        private void SetMultipleBording(Func<MultipleBordersData, MultipleBordersData> bordersDataSetter)
        {
            if (this.provider == null)
            {
                this.provider = new InnerFormatProvider<ParagraphFormatData>(this.CreateResolver<ParagraphFormatData>(null), ParagraphFormatData.Default);
            }
            ParagraphFormatData data = this.provider.GetData();
            data.Borders = bordersDataSetter(data.Borders);
            this.provider.SetData(data);
        }

        /// <summary>
        /// Supplies the Tabs view with the resolved tab data, or with default when no tabs are set.
        /// </summary>
        private TabStopCollectionData GetTabStopCollectionData()
        {
            return this.ResolveValue(delegate(ParagraphFormatData data)
            {
                if (data.Tabs == null)
                {
                    return default(TabStopCollectionData);
                }
                return data.Tabs;
            });
        }

        /// <summary>
        /// Mirrors SetMultipleBording for tab data: it attaches a provider if needed, hands the
        /// current Tabs to the setter and stores what the setter returns.
        /// </summary>
        private void SetTabStopCollectionData(Func<TabStopCollectionData, TabStopCollectionData> tabStopsDataSetter)
        {
            if (this.provider == null)
            {
                this.provider = new InnerFormatProvider<ParagraphFormatData>(this.CreateResolver<ParagraphFormatData>(null), ParagraphFormatData.Default);
            }
            ParagraphFormatData data = this.provider.GetData();
            data.Tabs = tabStopsDataSetter(data.Tabs);
            this.provider.SetData(data);
        }

        /// <summary>
        /// Orders tab stops by ascending Position for Array.Sort in CalculateTabs.
        /// </summary>
        private static int TabStopCompare(TabStop x, TabStop y)
        {
            return x.Position.CompareTo(y.Position);
        }

        #endregion

        #region NestedTypes
        /// <summary>
        /// Without a document, the default resolver is used. With a document, requesting
        /// ParagraphFormatData merges the full owned chain with table styles, and any other type
        /// resolves over the chain without metadata. Every call in this class passes a null
        /// document, since SetProperty passes DocumentCore only while provider is null and
        /// DocumentCore is then null too, so these calls always get ParagraphFormatDefaultResolver.
        /// </summary>
        IResolver<ParagraphFormatData> CreateResolver<T>(DocumentModel doc)
        {
            IResolver<ParagraphFormatData> result;
            if (doc == null)
                result = new ParagraphFormatDefaultResolver();
            else if (typeof(T) == typeof(ParagraphFormatData))
                result = new ParagraphFormatMergedWithTableStylesResolver(GetOwnedFormattingChain<ParagraphFormat>(OwnedFormattingOptions.All), doc);
            else
                result = new ParagraphFormatOwnedResolver(GetOwnedFormattingChain<ParagraphFormat>(OwnedFormattingOptions.ExceptingMetadata));
            return result;
        }

        #endregion

        #region PartResolvers
        /// <summary>
        /// Read path for all scalar getters. When unattached, it builds a temporary provider over
        /// ParagraphFormatData.Default and does not store it, so reading never attaches a provider
        /// and only writes do. T is passed on to CreateResolver, but with a null document it does
        /// not change which resolver is chosen.
        /// </summary>
        T ResolveValue<T>(Func<ParagraphFormatData, T> resolverFunc)
        {
            if (provider == null)
            {
                InnerFormatProvider<ParagraphFormatData> result = new InnerFormatProvider<ParagraphFormatData>(CreateResolver<T>(null), ParagraphFormatData.Default);
                return resolverFunc(result.GetData());
            }
            else
            {
                return resolverFunc(provider.GetData());
            }
        }

        #endregion
    }
}
