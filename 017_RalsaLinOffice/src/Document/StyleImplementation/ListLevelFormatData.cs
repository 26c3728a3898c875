/*
 * Holds the settings of one list level and lets them be read, compared, copied and frozen. Scalar
 * settings sit in nullable fields. Paragraph and character formatting sit in nested
 * ParagraphFormatData and CharacterFormatData objects. The level also exposes these through
 * IFormatProvider, so callers can resolve PPr or RPr through the level itself. Every setter calls
 * ExceptionIfFrozen before storing, and FreezeFields also passes the nested pPr and rPr to
 * Freezable.FreezeObject. There are two equality paths: Equals compares styles and pictures by
 * reference and also checks the owning Document, while StructurallyEquals compares them by content
 * and ignores Document.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// Contains was is necessary to define a single list level.
    /// </summary>
    internal sealed class ListLevelFormatData : FormatData<ListLevelFormatData>,
        IFormatProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData>
    {
        #region Fields
        /// <summary>
        /// Free slot for caller data. Tag takes no part in PartiallyEquals, Equals, GetHashCode or
        /// Clone, so a clone starts without it and two levels that differ only in Tag compare
        /// equal.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal object Tag { get; set; }
        /// <summary>
        /// Shared instance created once through FlyweightUtilities.CreateEmpty when the type is
        /// initialised.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly ListLevelFormatData Empty = FlyweightUtilities.CreateEmpty<ListLevelFormatData>();

        /// <summary>
        /// Scalar settings are nullable so a level can leave a value unset; ListStyleInstance
        /// checks Start against null to tell whether a level sets its own start value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? tplc;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? tentative;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? start;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private NumberStyle? numFmt;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string numFmtVal;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string numFmtFormat;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? lvlRestart;
        /// <summary>
        /// Paragraph style tied to this level; ListStyleInstance finds and reassigns levels by
        /// comparing this reference.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ParagraphStyle pStyle;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? isLgl;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListTrailingCharacter? suff;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string lvlText;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool? lvlTextNull;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Picture lvlPicBullet;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private HorizontalAlignment? lvlJc;
        /// <summary>
        /// Nested formatting objects that FreezeFields passes on for freezing and that Clone shares
        /// rather than copies.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ParagraphFormatData pPr;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CharacterFormatData rPr;
        #endregion
        #region Properties
        /// <summary>
        /// Every property below follows the same pattern: the getter returns the field, and the
        /// setter calls ExceptionIfFrozen before writing it.
        /// </summary>
        public int? Tplc
        {
            get { return tplc; }
            set
            {
                ExceptionIfFrozen();
                tplc = value;
            }
        }
        public bool? Tentative
        {
            get { return tentative; }
            set
            {
                ExceptionIfFrozen();
                tentative = value;
            }
        }
        public int? Start
        {
            get { return start; }
            set
            {
                ExceptionIfFrozen();
                start = value;
            }
        }
        public NumberStyle? NumFmt
        {
            get { return numFmt; }
            set
            {
                ExceptionIfFrozen();
                numFmt = value;
            }
        }
        public string NumFmtVal
        {
            get { return numFmtVal; }
            set
            {
                ExceptionIfFrozen();
                numFmtVal = value;
            }
        }
        public string NumFmtFormat
        {
            get { return numFmtFormat; }
            set
            {
                ExceptionIfFrozen();
                numFmtFormat = value;
            }
        }
        public int? LvlRestart
        {
            get { return lvlRestart; }
            set
            {
                ExceptionIfFrozen();
                lvlRestart = value;
            }
        }
        public ParagraphStyle PStyle
        {
            get { return pStyle; }
            set
            {
                ExceptionIfFrozen();
                pStyle = value;
            }
        }
        public bool? IsLgl
        {
            get { return isLgl; }
            set
            {
                ExceptionIfFrozen();
                isLgl = value;
            }
        }
        public ListTrailingCharacter? Suff
        {
            get { return suff; }
            set
            {
                ExceptionIfFrozen();
                suff = value;
            }
        }
        public string LvlText
        {
            get { return lvlText; }
            set
            {
                ExceptionIfFrozen();
                lvlText = value;
            }
        }
        public bool? LvlTextNull
        {
            get { return lvlTextNull; }
            set
            {
                ExceptionIfFrozen();
                lvlTextNull = value;
            }
        }
        public Picture LvlPicBullet
        {
            get { return lvlPicBullet; }
            set
            {
                ExceptionIfFrozen();
                lvlPicBullet = value;
            }
        }
        public HorizontalAlignment? LvlJc
        {
            get { return lvlJc; }
            set
            {
                ExceptionIfFrozen();
                lvlJc = value;
            }
        }
        /// <summary>
        /// Stores the given ParagraphFormatData reference itself, not a copy, so the same object
        /// may be shared with clones of this level.
        /// </summary>
        public ParagraphFormatData PPr
        {
            get { return pPr; }
            set 
            { 
                ExceptionIfFrozen();
                pPr = value;
            }
        }
        public CharacterFormatData RPr
        {
            get { return rPr; }
            set 
            { 
                ExceptionIfFrozen();
                rPr = value;
            }
        }
        /// <summary>
        /// A list level carries no style of its own, so StyleCore always reads null and ignores
        /// writes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Style StyleCore
        {
            get { return null; }
            set { /* Do nothing! */ }
        }
        /// <summary>
        /// No flyweight factory at this level; in ListStyleInstance, each level's provider supplies
        /// the document's ListLevelFormatDataCache instead.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override FlyweightFactory<ListLevelFormatData> FactoryCore
        {
            get { return null; }
        }
        #endregion
        #region RevisionProcessing
        // Not applicable for list levels:
        public override ListLevelFormatData RevisionFormatData
        {
            get { return null; }
        }
        #endregion
        #region EqualityMethods
        /// <summary>
        /// Compares the twelve scalar and string fields that both equality methods share. The four
        /// object references (pStyle, lvlPicBullet, pPr and rPr) are left to the callers, which
        /// compare them with different strictness. A null other gives false, which also stops the
        /// callers' later other.x reads from running.
        /// </summary>
        private bool PartiallyEquals(ListLevelFormatData other)
        {
            if (other == null)
            {
                return false;
            }
            // Strings compare by value with ==, and two nullable values compare equal when both
            // are null.
            return tplc == other.tplc && tentative == other.tentative && start == other.start
                && numFmt == other.numFmt && numFmtVal == other.numFmtVal && numFmtFormat == other.numFmtFormat
                && lvlRestart == other.lvlRestart && isLgl == other.isLgl && suff == other.suff 
                && lvlText == other.lvlText && lvlTextNull == other.lvlTextNull && lvlJc == other.lvlJc;
        }

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="other">The object to compare with the current object. </param>
        /// <returns>
        /// true if the specified object  is equal to the current object; otherwise, false.
        /// </returns>
        internal bool StructurallyEquals(ListLevelFormatData other)
        {
            // Each reference field matches when both sides are the same object (including both
            // null), or when this side is non-null and its StructurallyEquals accepts the other.
            // Document is not compared, so levels from different documents can match.
            return PartiallyEquals(other) && (pStyle == other.pStyle || pStyle != null && pStyle.StructurallyEquals(other.pStyle))
                   && (lvlPicBullet == other.lvlPicBullet || lvlPicBullet != null && lvlPicBullet.StructurallyEquals(other.lvlPicBullet))
                   && (pPr == other.pPr || pPr != null && pPr.StructurallyEquals(other.pPr)) 
                   && (rPr == other.rPr || rPr != null && rPr.StructurallyEquals(other.rPr));
        }

        /// <summary>
        /// Stricter than StructurallyEquals: pStyle and lvlPicBullet must be the same objects, pPr
        /// and rPr must satisfy their Equals, and both levels must belong to the same Document.
        /// </summary>
        public override bool Equals(ListLevelFormatData other)
        {
            return PartiallyEquals(other) && pStyle == other.pStyle && lvlPicBullet == other.lvlPicBullet 
                && (pPr == other.pPr || pPr != null && pPr.Equals(other.pPr))
                && (rPr == other.rPr || rPr != null && rPr.Equals(other.rPr)) && Document == other.Document;
        }

        /// <summary>
        /// Returns a hash code for the current object.
        /// </summary>
        /// <returns>
        /// A hash code for the current object.
        /// </returns>
        public override int GetHashCode()
        {
            // Folds sixteen field hashes into a HashCodes value and casts it to int. Null
            // references contribute 0, as does a null Nullable<T>. Tag and Document are left out,
            // which still keeps levels that are equal under Equals hashing alike.
            return (int) new HashCodes
            { 
                tplc.GetHashCode(),
                tentative.GetHashCode(),
                start.GetHashCode(),
                numFmt.GetHashCode(),
                numFmtVal != null ? numFmtVal.GetHashCode() : 0,
                numFmtFormat != null ? numFmtFormat.GetHashCode() : 0,
                lvlRestart.GetHashCode(),
                pStyle != null ? pStyle.GetHashCode() : 0,
                isLgl.GetHashCode(),
                suff.GetHashCode(),
                lvlText != null ? lvlText.GetHashCode() : 0,
                lvlTextNull.GetHashCode(),
                lvlPicBullet != null ? lvlPicBullet.GetHashCode() : 0,
                lvlJc.GetHashCode(),
                pPr != null ? pPr.GetHashCode() : 0, 
                rPr != null ? rPr.GetHashCode() : 0
            };
        }
        #endregion
        #region Cloneable<ListLevelFormatData>
        /// <summary>
        /// Creates a new object that is a copy of the current instance.
        /// </summary>
        /// <returns>
        /// A new object that is a copy of this instance.
        /// </returns>
        public override ListLevelFormatData Clone()
        {
            // Shallow copy: the scalar fields and Document are copied, while pStyle, lvlPicBullet,
            // pPr and rPr are shared with the original, and Tag is not carried over.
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
                           Document = Document,
                       };
        }
        #endregion
        #region IFreezable

        /// <summary>
        /// Passes the nested pPr and rPr to Freezable.FreezeObject along with the level; pStyle and
        /// lvlPicBullet are not passed.
        /// </summary>
        protected override void FreezeFields()
        {
            Freezable.FreezeObject(pPr);
            Freezable.FreezeObject(rPr);
        }
        #endregion

        #region IFlyweightProvider<ParagraphFormatData> Members

        /// <summary>
        /// Used when the level acts as a ParagraphFormatData provider. Reads resolve PPr through
        /// Format.ResolveValue with this level as the source, and writes go through
        /// FlyweightUtilities.ExecuteModify rather than assigning pPr directly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get 
            { 
                return Format.ResolveValue(this, data => data.PPr);
            }
            set
            { 
                FlyweightUtilities.ExecuteModify(this, data => data.PPr = value);
            }
        }
        /// <summary>
        /// Returns null because a bare level reaches no ParagraphFormatData cache;
        /// ListStyleInstance's per-level provider returns the document's cache instead.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get 
            {
                return null;
            }
        }

        #endregion
        #region IResolver<ParagraphFormatData> Members

        /// <summary>
        /// Resolves PPr first and, if none is found, returns false with the default value.
        /// Otherwise it applies resolverFunc and reports whether the result is non-null. For
        /// example, a resolverFunc returning null for the resolved paragraph data yields false
        /// without any further fallback.
        /// </summary>
        public bool TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            var paragraphrFormatData = Format.ResolveValue(this, data => data.PPr);
            if (paragraphrFormatData != null)
            {
                value = resolverFunc(paragraphrFormatData);
                return value != null;
            }
            else
            {
                value = default(U);
                return false;
            }
        }

        #endregion
        #region IFlyweightProvider<CharacterFormatData> Members

        /// <summary>
        /// Same pattern as the paragraph provider above, applied to RPr.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            { 
                return Format.ResolveValue(this, data => data.RPr);
            }
            set
            { 
                FlyweightUtilities.ExecuteModify(this, data => data.RPr = value);
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return null;
            }
        }

        #endregion
        #region IResolver<CharacterFormatData> Members

        /// <summary>
        /// Mirrors the paragraph TryResolve, using the resolved RPr.
        /// </summary>
        public bool TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            var characterFormatData = Format.ResolveValue(this, data => data.RPr);
            if (characterFormatData != null)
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

        #endregion
    }
}
