/*
 * Holds the formatting of one list level (numbering start, number format, level text, suffix,
 * justification, picture bullet, linked paragraph style and nested paragraph and character
 * formatting) as a freezable value object. Every public setter checks the frozen state before
 * writing, and freezing also freezes the nested PPr and RPr objects. Equality has two forms:
 * Equals requires the same style, picture and document instances, while StructurallyEquals
 * compares those referenced objects by content. The object also serves as a paragraph and
 * character format provider. It exposes its own PPr and RPr, resolved through the list-level
 * provider view of itself.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.StyleImplementation
{
    internal sealed class ListLevelFormatData : FormatData<ListLevelFormatData>, IFormatProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData>
    {
        /// <summary>
        /// Shared empty instance built by FlyweightUtilities.CreateEmpty, hidden from the debugger
        /// view like the other internals.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly ListLevelFormatData Empty = FlyweightUtilities.CreateEmpty<ListLevelFormatData>();

        /// <summary>
        /// Tag is outside the data model: Equals, StructurallyEquals and GetHashCode ignore it, and
        /// Clone does not copy it.
        /// </summary>
        internal object Tag { get; set; }

        /// <summary>
        /// Each public setter below calls ExceptionIfFrozen before assigning, so a frozen instance
        /// rejects writes through these properties.
        /// </summary>
        public int? Tplc
        {
            get { return tplc; }
            set { ExceptionIfFrozen(); tplc = value; }
        }

        public bool? Tentative
        {
            get { return tentative; }
            set { ExceptionIfFrozen(); tentative = value; }
        }

        public int? Start
        {
            get { return start; }
            set { ExceptionIfFrozen(); start = value; }
        }

        public NumberStyle? NumFmt
        {
            get { return numFmt; }
            set { ExceptionIfFrozen(); numFmt = value; }
        }

        public string NumFmtVal
        {
            get { return numFmtVal; }
            set { ExceptionIfFrozen(); numFmtVal = value; }
        }

        public string NumFmtFormat
        {
            get { return numFmtFormat; }
            set { ExceptionIfFrozen(); numFmtFormat = value; }
        }

        public int? LvlRestart
        {
            get { return lvlRestart; }
            set { ExceptionIfFrozen(); lvlRestart = value; }
        }

        public ParagraphStyle PStyle
        {
            get { return pStyle; }
            set { ExceptionIfFrozen(); pStyle = value; }
        }

        public bool? IsLgl
        {
            get { return isLgl; }
            set { ExceptionIfFrozen(); isLgl = value; }
        }

        public ListTrailingCharacter? Suff
        {
            get { return suff; }
            set { ExceptionIfFrozen(); suff = value; }
        }

        public string LvlText
        {
            get { return lvlText; }
            set { ExceptionIfFrozen(); lvlText = value; }
        }

        public bool? LvlTextNull
        {
            get { return lvlTextNull; }
            set { ExceptionIfFrozen(); lvlTextNull = value; }
        }

        public Picture LvlPicBullet
        {
            get { return lvlPicBullet; }
            set { ExceptionIfFrozen(); lvlPicBullet = value; }
        }

        public HorizontalAlignment? LvlJc
        {
            get { return lvlJc; }
            set { ExceptionIfFrozen(); lvlJc = value; }
        }

        /// <summary>
        /// PPr and RPr are nested format objects; FreezeFields freezes them together with this
        /// object, while PStyle and LvlPicBullet are left as they are.
        /// </summary>
        public ParagraphFormatData PPr
        {
            get { return pPr; }
            set { ExceptionIfFrozen(); pPr = value; }
        }

        public CharacterFormatData RPr
        {
            get { return rPr; }
            set { ExceptionIfFrozen(); rPr = value; }
        }

        /// <summary>
        /// A list level carries no style of its own: the getter is always null and assignments are
        /// discarded.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Style StyleCore
        {
            get { return null; }
            set { }
        }

        /// <summary>
        /// No factory is reachable from the data itself; providers such as ListStyleInstance supply
        /// one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override FlyweightFactory<ListLevelFormatData> FactoryCore
        {
            get { return null; }
        }

        public override ListLevelFormatData RevisionFormatData
        {
            get { return null; }
        }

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

        /// <summary>
        /// Compares only the value-typed and string fields, and returns false for a null other. The
        /// four reference fields (pStyle, lvlPicBullet, pPr, rPr) are left to the two callers,
        /// which compare them differently.
        /// </summary>
        private bool PartiallyEquals(ListLevelFormatData other)
        {
            return other != null
                   && tplc == other.tplc
                   && tentative == other.tentative
                   && start == other.start
                   && numFmt == other.numFmt
                   && numFmtVal == other.numFmtVal
                   && numFmtFormat == other.numFmtFormat
                   && lvlRestart == other.lvlRestart
                   && isLgl == other.isLgl
                   && suff == other.suff
                   && lvlText == other.lvlText
                   && lvlTextNull == other.lvlTextNull
                   && lvlJc == other.lvlJc;
        }

        /// <summary>
        /// Each reference field matches when both sides are the same instance (including both null)
        /// or when the left side's StructurallyEquals is true. A null on just one side fails,
        /// because null?.StructurallyEquals(...) == true is false. Document is not compared here.
        /// </summary>
        internal bool StructurallyEquals(ListLevelFormatData other)
        {
            return PartiallyEquals(other)
                   && (ReferenceEquals(pStyle, other.pStyle) || pStyle?.StructurallyEquals(other.pStyle) == true)
                   && (ReferenceEquals(lvlPicBullet, other.lvlPicBullet) || lvlPicBullet?.StructurallyEquals(other.lvlPicBullet) == true)
                   && (ReferenceEquals(pPr, other.pPr) || pPr?.StructurallyEquals(other.pPr) == true)
                   && (ReferenceEquals(rPr, other.rPr) || rPr?.StructurallyEquals(other.rPr) == true);
        }

        /// <summary>
        /// Stricter than StructurallyEquals: pStyle, lvlPicBullet and Document must be the very
        /// same instances, and pPr and rPr must be identical or Equal. Running PartiallyEquals
        /// first also rules out a null other before other's fields are read.
        /// </summary>
        public override bool Equals(ListLevelFormatData other)
        {
            return PartiallyEquals(other) //do partial test first to improve performance
                   && ReferenceEquals(pStyle, other.pStyle)
                   && ReferenceEquals(lvlPicBullet, other.lvlPicBullet)
                   && (ReferenceEquals(pPr, other.pPr) || pPr?.Equals(other.pPr) == true)
                   && (ReferenceEquals(rPr, other.rPr) || rPr?.Equals(other.rPr) == true)
                   && ReferenceEquals(Document, other.Document);
        }

        /// <summary>
        /// Combines the same sixteen data fields that the equality methods look at, with null
        /// references hashed as 0; Document and Tag are left out.
        /// </summary>
        public override int GetHashCode()
        {
            return (int)new HashCodes()
            {
                tplc.GetHashCode(),
                tentative.GetHashCode(),
                start.GetHashCode(),
                numFmt.GetHashCode(),
                (numFmtVal != null) ? numFmtVal.GetHashCode() : 0,
                (numFmtFormat != null) ? numFmtFormat.GetHashCode() : 0,
                lvlRestart.GetHashCode(),
                (pStyle != null) ? pStyle.GetHashCode() : 0,
                isLgl.GetHashCode(),
                suff.GetHashCode(),
                (lvlText != null) ? lvlText.GetHashCode() : 0,
                lvlTextNull.GetHashCode(),
                (lvlPicBullet != null) ? lvlPicBullet.GetHashCode() : 0,
                lvlJc.GetHashCode(),
                (pPr != null) ? pPr.GetHashCode() : 0,
                (rPr != null) ? rPr.GetHashCode() : 0
            };
        }

        /// <summary>
        /// Copies every data field and Document but not Tag; pStyle, lvlPicBullet, pPr and rPr are
        /// shared by reference, not duplicated.
        /// </summary>
        public override ListLevelFormatData Clone()
        {
            return new ListLevelFormatData()
            {
                tplc = tplc,
                tentative = tentative,
                start = start,
                numFmt = numFmt,
                numFmtVal = numFmtVal,
                numFmtFormat = numFmtFormat,
                lvlRestart = lvlRestart,
                pStyle = pStyle,
                isLgl = isLgl,
                suff = suff,
                lvlText = lvlText,
                lvlTextNull = lvlTextNull,
                lvlPicBullet = lvlPicBullet,
                lvlJc = lvlJc,
                pPr = pPr,
                rPr = rPr,
                Document = Document
            };
        }

        /// <summary>
        /// Freezes the nested paragraph and character data so that they cannot change while this
        /// object is frozen.
        /// </summary>
        protected override void FreezeFields()
        {
            Freezable.FreezeObject(pPr);
            Freezable.FreezeObject(rPr);
        }

        /// <summary>
        /// The getter reads PPr through Format.ResolveValue. The setter routes the change through
        /// FlyweightUtilities.ExecuteModify instead of calling the PPr setter directly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get
            {
                // The cast selects the IFormatProvider<ListLevelFormatData> view among the several
                // provider interfaces this class implements.
                return Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.PPr);
            }
            set
            {
                FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.PPr = value);
            }
        }
        /// <summary>
        /// No paragraph-data factory is available from a bare ListLevelFormatData.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get { return null; }
        }

        /// <summary>
        /// Resolves this level's PPr, then applies resolverFunc to it. For example, with PPr set
        /// and a resolver that returns a null int?, value is null and the result is false; with PPr
        /// null the resolver is never called.
        /// </summary>
        public bool TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            var paragraphFormatData = Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.PPr);

            if(paragraphFormatData != null)
            {
                value = resolverFunc(paragraphFormatData);
                // False when the resolver yields a null reference or an empty nullable; a
                // non-nullable value type always counts as found.
                return value != null;
            }
            else
            {
                value = default(U);
                return false;
            }
        }

        /// <summary>
        /// Character counterpart of the paragraph Item above, reading and writing RPr instead of
        /// PPr.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.RPr);
            }
            set
            {
                FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.RPr = value);
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get { return null; }
        }

        /// <summary>
        /// Same steps as the paragraph TryResolve, applied to RPr.
        /// </summary>
        public bool TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            var characterFormatData = Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.RPr);

            if(characterFormatData != null)
            {
                value = resolverFunc(characterFormatData);
                return value != null;
            }
            else
            {
                value = default(U);
                return false;
            }
        }
    }
}
