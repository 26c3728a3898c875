/*
 * Holds list-level formatting as flyweight data objects, a per-list-style table of nine such
 * levels with start overrides, and an array-backed set of borders. ListLevelFormatData carries
 * sixteen optional fields, compares and hashes all of them, and freezes and deep-copies its nested
 * paragraph and character formats. ListStyleInstance owns two nine-slot arrays and hands out
 * short-lived ListLevelFormatProvider views, one per level index. A view reads its slot, falling
 * back to ListLevelFormatData.Empty when the slot is null, exposes the slot's nested paragraph and
 * character formats through the same resolver interfaces, and writes changes back by storing a
 * modified clone into the shared array. MultipleBordersData never changes an existing array: each
 * update builds a new value over a copied array.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
    #region ListLevelFormatData

    /// <summary>
    /// One level's list formatting, in which every field is optional (null means not set);
    /// instances are obtained through the shared ListLevelFormatDataFactory and compared by value
    /// across all sixteen fields.
    /// </summary>
    internal sealed class ListLevelFormatData : FormatData<ListLevelFormatData>
	{
        /// <summary>
        /// Built once in the static constructor; the level providers below fall back to it whenever
        /// a level slot is null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly ListLevelFormatData Empty;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? tplc;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? start;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? lvlRestart;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? tentative;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? isLgl;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? lvlTextNull;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private NumberStyle? numFmt;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string numFmtFormat;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string lvlText;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string numFmtVal;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ParagraphStyle pStyle;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListTrailingCharacter? suff;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Picture lvlPicBullet;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private HorizontalAlignment? lvlJc;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ParagraphFormatData pPr;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CharacterFormatData rPr;

        public int? Tplc
        {
            [DebuggerStepThrough]
            get { return this.tplc; }
            // Every setter follows the same pattern: it passes the backing field by ref to
            // OnPropertyChange together with a lambda that writes the new value.
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.tplc, value, v => this.tplc = v); }
        }

        public bool? Tentative
        {
            [DebuggerStepThrough]
            get { return this.tentative; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.tentative, value, v => this.tentative = v); }
        }

        public int? Start
        {
            [DebuggerStepThrough]
            get { return this.start; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.start, value, v => this.start = v); }
        }

        public NumberStyle? NumFmt
        {
            [DebuggerStepThrough]
            get { return this.numFmt; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.numFmt, value, v => this.numFmt = v); }
        }

        public string NumFmtVal
        {
            [DebuggerStepThrough]
            get { return this.numFmtVal; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.numFmtVal, value, v => this.numFmtVal = v); }
        }

        public string NumFmtFormat
        {
            [DebuggerStepThrough]
            get { return this.numFmtFormat; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.numFmtFormat, value, v => this.numFmtFormat = v); }
        }

        public int? LvlRestart
        {
            [DebuggerStepThrough]
            get { return this.lvlRestart; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.lvlRestart, value, v => this.lvlRestart = v); }
        }

        public ParagraphStyle PStyle
        {
            [DebuggerStepThrough]
            get { return this.pStyle; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.pStyle, value, v => this.pStyle = v); }
        }

        public bool? IsLgl
        {
            [DebuggerStepThrough]
            get { return this.isLgl; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.isLgl, value, v => this.isLgl = v); }
        }

        public ListTrailingCharacter? Suff
        {
            [DebuggerStepThrough]
            get { return this.suff; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.suff, value, v => this.suff = v); }
        }

        public string LvlText
        {
            [DebuggerStepThrough]
            get { return this.lvlText; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.lvlText, value, v => this.lvlText = v); }
        }

        public bool? LvlTextNull
        {
            [DebuggerStepThrough]
            get { return this.lvlTextNull; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.lvlTextNull, value, v => this.lvlTextNull = v); }
        }

        public Picture LvlPicBullet
        {
            [DebuggerStepThrough]
            get { return this.lvlPicBullet; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.lvlPicBullet, value, v => this.lvlPicBullet = v); }
        }

        public HorizontalAlignment? LvlJc
        {
            [DebuggerStepThrough]
            get { return this.lvlJc; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.lvlJc, value, v => this.lvlJc = v); }
        }

        public ParagraphFormatData PPr
        {
            [DebuggerStepThrough]
            get { return this.pPr; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.pPr, value, v => this.pPr = v); }
        }

        public CharacterFormatData RPr
        {
            [DebuggerStepThrough]
            get { return this.rPr; }
            [DebuggerStepThrough]
            set { this.OnPropertyChange(ref this.rPr, value, v => this.rPr = v); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Style StyleCore
        {
            [DebuggerStepThrough]
            get;
            [DebuggerStepThrough]
            set;
        }

        /// <summary>
        /// Returns the same process-wide factory that ListLevelFormatProvider.Factory exposes, so
        /// level data created through either route comes from one pool.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override FlyweightFactory<ListLevelFormatData> FactoryCore
        {
            [DebuggerStepThrough]
            get { return ProgramInstance.ListLevelFormatDataFactory; }
        }

        /// <summary>
        /// Compares all sixteen fields: nullable value fields go through CompareValues and strings
        /// and objects through CompareReferences; StyleCore and the cached hash are not part of the
        /// comparison.
        /// </summary>
        [DebuggerStepThrough]
        private bool PartiallyEquals(ListLevelFormatData other)
        {
            return
                NullableComparer.CompareValues(this.tplc, other.tplc)
                && NullableComparer.CompareValues(this.start, other.start)
                && NullableComparer.CompareValues(this.lvlRestart, other.lvlRestart)
                && NullableComparer.CompareValues(this.tentative, other.tentative)
                && NullableComparer.CompareValues(this.isLgl, other.isLgl)
                && NullableComparer.CompareValues(this.lvlTextNull, other.lvlTextNull)
                && NullableComparer.CompareValues(this.numFmt, other.numFmt)
                && NullableComparer.CompareReferences(this.numFmtFormat, other.numFmtFormat)
                && NullableComparer.CompareReferences(this.lvlText, other.lvlText)
                && NullableComparer.CompareReferences(this.numFmtVal, other.numFmtVal)
                && NullableComparer.CompareReferences(this.pStyle, other.pStyle)
                && NullableComparer.CompareValues(this.suff, other.suff)
                && NullableComparer.CompareReferences(this.lvlPicBullet, other.lvlPicBullet)
                && NullableComparer.CompareValues(this.lvlJc, other.lvlJc)
                && NullableComparer.CompareReferences(this.pPr, other.pPr)
                && NullableComparer.CompareReferences(this.rPr, other.rPr);
        }

        /// <summary>
        /// Unlike Equals, skips the identity shortcut and the hash pre-check and goes straight to
        /// the field comparison.
        /// </summary>
        [DebuggerStepThrough]
        internal bool StructurallyEquals(ListLevelFormatData other)
        {
            return this.PartiallyEquals(other);
        }

        [DebuggerStepThrough]
        public override bool Equals(ListLevelFormatData other)
        {
            // Expects a non-null other; the hash test lets most unequal pairs fail without
            // comparing all sixteen fields.
            return (object)this == (object)other
                || (this.GetHashCode() == other.GetHashCode() && this.PartiallyEquals(other));
        }

        /// <summary>
        /// Combines the same sixteen properties that PartiallyEquals compares, so equal instances
        /// hash alike.
        /// </summary>
        [DebuggerStepThrough]
        public override int GetHashCode()
        {
            // The hash is computed on the first call only and cached in hashCode, so later calls
            // return the value from the fields as they stood at that first call.
            if (this.hashCode == null)
                this.hashCode = new
                {
                    this.Tplc,
                    this.Tentative,
                    this.Start,
                    this.LvlRestart,
                    this.PStyle,
                    this.NumFmt,
                    this.IsLgl,
                    this.Suff,
                    this.LvlText,
                    this.LvlTextNull,
                    this.NumFmtVal,
                    this.NumFmtFormat,
                    this.LvlPicBullet,
                    this.LvlJc,
                    this.PPr,
                    this.RPr,
                }.GetHashCode();
            return (int)this.hashCode;
        }

        /// <summary>
        /// MemberwiseClone copies every field, cached hash included, so strings, PStyle and
        /// LvlPicBullet are shared with the source; only the two nested format objects are replaced
        /// by their own clones.
        /// </summary>
        [DebuggerStepThrough]
        public override ListLevelFormatData Clone()
        {
            var clonedInstance = (ListLevelFormatData)this.MemberwiseClone();

            // Without these copies the clone and the source would share pPr and rPr, and a change
            // through one would show in the other.
            if (this.pPr != null)
                clonedInstance.pPr = this.pPr.Clone();

            if (this.rPr != null)
                clonedInstance.rPr = this.rPr.Clone();

            return clonedInstance;
        }

        /// <summary>
        /// Only the nested paragraph and character formats need freezing here; the remaining fields
        /// are value types, strings or objects that this class does not freeze.
        /// </summary>
        [DebuggerStepThrough]
        protected override void FreezeFields()
        {
            if (this.pPr != null)
                this.pPr.Freeze();
            if (this.rPr != null)
                this.rPr.Freeze();
        }

        [SuppressMessage("Microsoft.Performance", "CA1810:InitializeReferenceTypeStaticFieldsInline")]
        [DebuggerStepThrough]
        static ListLevelFormatData()
        {
            Empty = FlyweightUtilities.CreateEmpty<ListLevelFormatData>();
        }
    }
    #endregion

    #region ListStyleInstance

    /// <summary>
    /// The level formats of one list style: slot i of lvl holds level i's data and slot i of
    /// startOverride its start override, both sized for nine levels (indices 0 to 8).
    /// </summary>
    internal sealed class ListStyleInstance : IListLevelFormatCollectionProvider
	{
		internal readonly ListStyle style;
        internal readonly int?[] startOverride;
        internal readonly ListLevelFormatData[] lvl;

        /// <summary>
        /// Both arrays start with every slot null, meaning no level data and no override are set
        /// yet.
        /// </summary>
        [DebuggerStepThrough]
        internal ListStyleInstance(ListStyle style)
        {
            this.style = style;
            this.startOverride = new int?[9];
            this.lvl = new ListLevelFormatData[9];
        }

        /// <summary>
        /// Builds a fresh collection view over this instance on each call; the view holds no state
        /// of its own.
        /// </summary>
        public ListLevelFormatCollection ListLevelFormats
        {
            [DebuggerStepThrough]
            get { return new ListLevelFormatCollection(this); }
        }

        /// <summary>
        /// True only when this is the very object held in ProgramInstance.EmptyListStyleInstance;
        /// an instance with all-null arrays is not treated as empty.
        /// </summary>
        internal bool IsEmpty
        {
            [DebuggerStepThrough]
            get { return this == ProgramInstance.EmptyListStyleInstance; }
        }

        #region ListLevelFormatProvider

        /// <summary>
        /// Each access builds a new provider bound to this instance and index, so writes through
        /// any provider land in the shared lvl and startOverride arrays.
        /// </summary>
        public IListLevelFormatProvider this[int index]
        {
            [DebuggerStepThrough]
            get { return new ListLevelFormatProvider(this, index); }
        }

        /// <summary>
        /// A view of one level slot that lets style code resolve and assign the level's own data
        /// and its nested paragraph (PPr) and character (RPr) formats through one object.
        /// </summary>
        private sealed class ListLevelFormatProvider : IListLevelFormatProvider,
            IFormatProvider<ListLevelFormatData>, IResolver<ListLevelFormatData>, IFlyweightProvider<ListLevelFormatData>,
            IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>,
            IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
        {
            [DebuggerStepThrough]
            public ListLevelFormatProvider(ListStyleInstance styleInstance, int index)
            {
                this.styleInstance = styleInstance;
                this.index = index;
            }

            readonly ListStyleInstance styleInstance;
            readonly int index;

            /// <summary>
            /// Every level of the same list style reports the list's nsid as its key; Level tells
            /// them apart.
            /// </summary>
            public object Key
            {
                [DebuggerStepThrough]
                get { return this.styleInstance.style.nsid; }
            }

            public int Level
            {
                [DebuggerStepThrough]
                get { return this.index; }
            }

            /// <summary>
            /// Reading returns the level data's Start, not the override, while writing goes to
            /// startOverride; so a value just assigned shows in StartOverride, not in this getter.
            /// </summary>
            public int? Start
            {
                [DebuggerStepThrough]
                get
                {
                    int? start;
                    this.TryResolve((ListLevelFormatData data) => data.Start, out start);
                    return start;
                }
                [DebuggerStepThrough]
                set
                {
                    // The array element is passed by ref so OnStylePropertyAssign can write
                    // straight into the shared startOverride slot for this level.
                    ParagraphStyle.OnStylePropertyAssign(this,
                                () => this.styleInstance.startOverride[this.index],
                                ref this.styleInstance.startOverride[this.index], value);
                }
            }

            public int? StartOverride
            {
                [DebuggerStepThrough]
                get { return this.styleInstance.startOverride[this.index]; }
                // Kept private and throwing; assignments go through Start instead.
                private set { throw new NotSupportedException(); }
            }

            public IFormatProvider<ParagraphFormatData> ParagraphFormatProvider
            {
                get { return this; }
            }

            public IFormatProvider<CharacterFormatData> CharacterFormatProvider
            {
                get { return this; }
            }

            /// <summary>
            /// Always reports success, because a null slot is replaced by
            /// ListLevelFormatData.Empty; a resolver run on an empty slot therefore yields null for
            /// any nullable field.
            /// </summary>
            [DebuggerStepThrough]
            public bool TryResolve<U>(External.Func<ListLevelFormatData, U> resolverFunc, out U value)
            {
                var data = this.Item ?? ListLevelFormatData.Empty;
                // StylePropertyFlagNext and StylePropertyFlagAssignAndEnd are called around the
                // resolver call, the first before it and the second after it.
                ParagraphStyle.StylePropertyFlagNext();
                {
                    value = resolverFunc(data);
                    ParagraphStyle.StylePropertyFlagAssignAndEnd();
                    return true;
                }
            }

            /// <summary>
            /// Reads and writes the shared level slot directly; null means the level has no data.
            /// </summary>
            public ListLevelFormatData Item
            {
                [DebuggerStepThrough]
                get { return this.styleInstance.lvl[this.index]; }
                [DebuggerStepThrough]
                set { this.styleInstance.lvl[this.index] = value; }
            }

            public FlyweightFactory<ListLevelFormatData> Factory
            {
                [DebuggerStepThrough]
                get { return ProgramInstance.ListLevelFormatDataFactory; }
            }

            #region ParagraphFormatProvider

            /// <summary>
            /// Returns false, with value left at its default, when the level has no PPr, so callers
            /// can move on to another source for paragraph properties.
            /// </summary>
            [DebuggerStepThrough]
            public bool TryResolve<U>(External.Func<ParagraphFormatData, U> resolverFunc, out U value)
            {
                ParagraphFormatData paragraphData;
                if (this.TryResolve((ListLevelFormatData data) => data.PPr, out paragraphData) && paragraphData != null)
                {
                    // When PPr names a paragraph style, the resolver receives the result of
                    // WithoutParagraphStyle instead, so the level's PStyle is not passed on
                    // through this path.
                    if (paragraphData.PStyle != null)
                        paragraphData = paragraphData.WithoutParagraphStyle();
                    value = resolverFunc(paragraphData);
                    return true;
                }

                value = default(U);
                return false;
            }

            /// <summary>
            /// Unlike TryResolve, this getter returns the stored PPr as is, including any PStyle it
            /// carries, or null when none is set.
            /// </summary>
            ParagraphFormatData RalsaLin.Office.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Office.Document.StyleImplementation.ParagraphFormatData>.Item
            {
                get
                {
                    ParagraphFormatData paragraphData;
                    this.TryResolve((ListLevelFormatData data) => data.PPr, out paragraphData);
                    return paragraphData;
                }
                set
                {
                    // The slot is never edited in place: the current data, or Empty if the slot is
                    // null, is cloned with PPr replaced, and the clone is stored in the slot.
                    this.Item = (this.Item ?? ListLevelFormatData.Empty).Clone(data => data.PPr = value);
                }
            }

            /// <summary>
            /// Nested paragraph data has no factory of its own in this view, so any access throws.
            /// </summary>
            FlyweightFactory<ParagraphFormatData> RalsaLin.Office.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Office.Document.StyleImplementation.ParagraphFormatData>.Factory
            {
                get { throw new NotSupportedException(); }
            }

            #endregion

            #region CharacterFormatProvider

            /// <summary>
            /// Same shape as the paragraph overload but with no style stripping: false and default
            /// when RPr is null, otherwise the resolver runs on RPr.
            /// </summary>
            [DebuggerStepThrough]
            public bool TryResolve<U>(External.Func<CharacterFormatData, U> resolverFunc, out U value)
            {
                CharacterFormatData characterData;
                if (this.TryResolve((ListLevelFormatData data) => data.RPr, out characterData) && characterData != null)
                {
                    value = resolverFunc(characterData);
                    return true;
                }

                value = default(U);
                return false;
            }

            CharacterFormatData RalsaLin.Office.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Office.Document.StyleImplementation.CharacterFormatData>.Item
            {
                get
                {
                    CharacterFormatData characterData;
                    this.TryResolve((ListLevelFormatData data) => data.RPr, out characterData);
                    return characterData;
                }
                set
                {
                    // Stores a clone with RPr replaced, leaving the previous level data object
                    // unchanged.
                    this.Item = (this.Item ?? ListLevelFormatData.Empty).Clone(data => data.RPr = value);
                }
            }

            /// <summary>
            /// As with paragraph data, asking for a factory for the nested character data throws.
            /// </summary>
            FlyweightFactory<CharacterFormatData> RalsaLin.Office.Document.Utilities.Flyweight.IFlyweightProvider<RalsaLin.Office.Document.StyleImplementation.CharacterFormatData>.Factory
            {
                get { throw new NotSupportedException(); }
            }

            #endregion
        }

        #endregion

        /// <summary>
        /// Finds the level at which paragraphStyle is tied to this list, or null when none is. The
        /// linked paragraph style of the list's own paragraph format is checked first and, on a
        /// match, its stored association level is returned. Otherwise the levels are scanned in
        /// SequenceOfListLevelIndicies order and the first level whose PStyle, or whose PPr.PStyle,
        /// is paragraphStyle wins; for example, a match only inside level 2's PPr returns 2.
        /// </summary>
        [DebuggerStepThrough]
        internal int? GetAssociatedParagraphStyleLevel(ParagraphStyle paragraphStyle)
        {
            var pStyleInstance = this.style.pStyle.paragraphFormatInstance;
            ParagraphStyle.StylePropertyFlagNext();
            // This lookup only decides whether the stored association level applies; that stored
            // value, which can itself be null, is returned without scanning the levels.
            if (pStyleInstance[s => s.link == paragraphStyle] != null)
            {
                var value = pStyleInstance[s => s.listStyleAssociationLevel];
                return value;
            }
            // Null slots are skipped; within a slot the direct PStyle is tested before the one
            // nested in PPr.
            foreach (var i in ProgramInstance.SequenceOfListLevelIndicies)
                if (this.lvl[i] != null)
                {
                    var pStyle = this.lvl[i].PStyle;
                    if (pStyle != null)
                    {
                        ParagraphStyle.StylePropertyFlagNext();
                        if (pStyle == paragraphStyle)
                            return i;
                    }
                    var lvlPPr = this.lvl[i].PPr;
                    if (lvlPPr != null)
                    {
                        pStyle = lvlPPr.PStyle;
                        if (pStyle != null)
                        {
                            ParagraphStyle.StylePropertyFlagNext();
                            if (pStyle == paragraphStyle)
                                return i;
                        }
                    }
                }
            return null;
        }

        /// <summary>
        /// Records ilvl as the association level on the object reached through the link lookup, or
        /// clears it when paragraphStyle equals the style owning pStyleInstance; for example, ilvl
        /// 3 with any other style stores 3, while passing that owning style stores null.
        /// </summary>
        [DebuggerStepThrough]
        internal void SetAssociatedParagraphStyleLevel(ParagraphStyle paragraphStyle, int ilvl)
        {
            var pStyleInstance = this.style.pStyle.paragraphFormatInstance;
            ParagraphStyle.StylePropertyFlagNext();
            {
                pStyleInstance[s => s.link].listStyleAssociationLevel =
                    NullableComparer.CompareValues(paragraphStyle, pStyleInstance.style)
                        ? (int?)null
                        : ilvl;
            }
        }

        /// <summary>
        /// Same list style object, equal override arrays, and level arrays equal slot by slot: two
        /// null slots match, a null and a non-null slot do not, and two non-null slots are compared
        /// with ListLevelFormatData.StructurallyEquals.
        /// </summary>
        [DebuggerStepThrough]
        internal bool StructurallyEquals(ListStyleInstance other)
        {
            return
                NullableComparer.CompareReferences(this.style, other.style)
                && ArrayUtilities.Equals(this.startOverride, other.startOverride)
                && ArrayUtilities.Equals(this.lvl, other.lvl, (x, y) => x == null ? y == null : y != null && x.StructurallyEquals(y));
        }
    }
    #endregion

    #region MultipleBordersData

    /// <summary>
    /// A fixed-length row of optional borders that is never changed in place: each setter returns a
    /// new value over a copied array. A default-constructed value has no array, so Length, the
    /// indexer and GetHashCode need one of the constructors to have run.
    /// </summary>
    internal struct MultipleBordersData : IEquatable<MultipleBordersData>
    {
        /// <summary>
        /// Every entry starts as null, meaning no border set at that position.
        /// </summary>
        [DebuggerStepThrough]
        public MultipleBordersData(int length)
        {
            this.borders = new SingleBorder?[length];
        }

        /// <summary>
        /// Fills every position with the same border; passing null gives the same result as the
        /// single-argument constructor.
        /// </summary>
        [DebuggerStepThrough]
        public MultipleBordersData(int length, SingleBorder? border)
        {
            var borders = this.borders = new SingleBorder?[length];
            for (int i = 0; i < length; ++i)
                borders[i] = border;
        }

        /// <summary>
        /// The source array is cloned first so the source value stays unchanged; an index outside
        /// the array throws IndexOutOfRangeException, and a repeated index simply writes the same
        /// border again.
        /// </summary>
        [DebuggerStepThrough]
        private MultipleBordersData(MultipleBordersData source, IEnumerable<int> indices, SingleBorder? border)
        {
            this.borders = (SingleBorder?[])source.borders.Clone();
            foreach (int i in indices)
                this.borders[i] = border;
        }

        [DebuggerStepThrough]
        private MultipleBordersData(MultipleBordersData source, int index, SingleBorder? border)
        {
            this.borders = (SingleBorder?[])source.borders.Clone();
            this.borders[index] = border;
        }

        readonly SingleBorder?[] borders;

        [DebuggerStepThrough]
        public MultipleBordersData SetBorders(IEnumerable<int> indices, SingleBorder? border)
        {
            return new MultipleBordersData(this, indices, border);
        }

        [DebuggerStepThrough]
        public MultipleBordersData SetBorder(int index, SingleBorder? border)
        {
            return new MultipleBordersData(this, index, border);
        }

        /// <summary>
        /// Turns every unset entry into an explicit SingleBorder.None; for example [null, A, null]
        /// becomes [None, A, None], with one array copy per replaced entry. When no entry is null
        /// the value itself is returned, sharing its array.
        /// </summary>
        [DebuggerStepThrough]
        public MultipleBordersData SetNullBordersToNone()
        {
            var result = this;
            for (int i = 0; i < result.Length; ++i)
                if (result.borders[i] == null)
                    result = result.SetBorder(i, SingleBorder.None);

            return result;
        }

        public SingleBorder? this[int index]
        {
            [DebuggerStepThrough]
            get { return this.borders[index]; }
        }

        [DebuggerStepThrough]
        public bool Equals(MultipleBordersData other)
        {
            return ArrayUtilities.Equals(this.borders, other.borders);
        }

        [DebuggerStepThrough]
        public override bool Equals(object obj)
        {
            return obj is MultipleBordersData && this.Equals((MultipleBordersData)obj);
        }

        /// <summary>
        /// Reads borders[0] directly before adding the rest with skip: 1, so it expects a length of
        /// at least one; an empty array throws IndexOutOfRangeException.
        /// </summary>
        [SuppressMessage("Microsoft.Performance", "CA1808:AvoidCallsThatBoxValueTypes")]
        [DebuggerStepThrough]
        public override int GetHashCode()
        {
            return Hash.From(this).Accumulate(this.borders[0]).AccumulateArray(this.borders, skip: 1);
        }

        [DebuggerStepThrough]
        public static bool operator ==(MultipleBordersData first, MultipleBordersData second)
        {
            return first.Equals(second);
        }

        [DebuggerStepThrough]
        public static bool operator !=(MultipleBordersData first, MultipleBordersData second)
        {
            return !first.Equals(second);
        }

        /// <summary>
        /// True as soon as any entry is non-null, so an entry explicitly set to SingleBorder.None
        /// counts here; after SetNullBordersToNone this is true for any non-empty value.
        /// </summary>
        public bool HasSomeBorder
        {
            [DebuggerStepThrough]
            get
            {
                for (int i = 0; i < this.borders.Length; ++i)
                    if (this.borders[i] != null)
                        return true;

                return false;
            }
        }

        public int Length
        {
            [DebuggerStepThrough]
            get { return this.borders.Length; }
        }
    }
    #endregion
}
