/*
 * Applies per-level overrides on top of a ListStyle, for nine levels indexed 0 to 8. The indexer
 * hands out a fresh ListLevelFormatProvider on each call, holding only the instance and level
 * number. Every read therefore looks at the current override state and falls back to the list
 * style when the level has no usable override. An override counts only when all lower levels also
 * have one: GetLvlOverride hides an override that comes after a gap, and SetLvlOverride fills such
 * gaps with empty overrides. The instance also maps paragraph styles to levels through each
 * level's PStyle, checking overrides before the base list style.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class ListStyleInstance : IListLevelFormatCollectionProvider
    {
        /// <summary>
        /// Nine slots, one per level from 0 to 8; an index outside that range makes the array
        /// access throw.
        /// </summary>
        internal readonly ListStyle style;
        internal readonly ListLevelOverride[] lvlOverride = new ListLevelOverride[9];
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListLevelFormatCollection listLevelFormats;

        internal ListStyleInstance(ListStyle style)
        {
            this.style = style;
        }
        #region Subclasses
        /// <summary>
        /// Per-level view that answers reads of the start value, level format and paragraph and
        /// character formatting by looking first at the instance's override and then at the list
        /// style.
        /// </summary>
        private sealed class ListLevelFormatProvider : IListLevelFormatProvider, IFormatProvider<ListLevelFormatData>,
            IFormatProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData>
        {
            private readonly ListStyleInstance styleInstance;
            private readonly int index;
            public ListLevelFormatProvider(ListStyleInstance styleInstance, int index)
            {
                this.styleInstance = styleInstance;
                this.index = index;
            }
            /// <summary>
            /// When an override carries a start value, a Start set on the override's own level
            /// format wins over it. Without a startOverride the result is null, even if the
            /// override level sets Start. Example: startOverride 3 with lvl.Start 5 gives 5;
            /// startOverride null with lvl.Start 5 gives null.
            /// </summary>
            public int? StartOverride
            {
                get
                {
                    var lvlOverride = styleInstance.GetLvlOverride(Level);
                    var startOverride = lvlOverride?.startOverride;
                    if (startOverride != null)
                    {
                        var lvl = lvlOverride.lvl;
                        if (lvl?.Start != null)
                        {
                            startOverride = lvl.Start;
                        }
                    }
                    return startOverride;
                }
                // Creates the override (and any missing lower ones) and stores the value. It then
                // clears, through ExecuteModify, any Start set on the override's level format, so
                // that the getter returns the new value rather than the old level Start.
                private set
                {
                    var lvlOverride = styleInstance.SetLvlOverride(Level);
                    lvlOverride.startOverride = value;
                    if (lvlOverride.lvl?.Start != null)
                    {
                        FlyweightUtilities.ExecuteModify(this, data => data.Start = null);//set null because overriden
                    }
                }
            }
            #region IListLevelFormatProvider Members
            /// <summary>
            /// Identity of the source that governs this level: the list style itself while the
            /// level has no usable override, otherwise this instance.
            /// </summary>
            public object Key
            {
                get 
                {
                    if (styleInstance.GetLvlOverride(index) == null)
                    {
                        return styleInstance.style;
                    }
                    else
                    {
                        return styleInstance;
                    }
                }
            }
            /// <summary>
            /// A instance of IFormatProvider for access to the paragraph properties of a list level.
            /// </summary>
            public IFormatProvider<ParagraphFormatData> ParagraphFormatProvider
            {
                get { return this; }
            }
            /// <summary>
            /// A instance of IFormatProvider for access to the character properties of a list level.
            /// </summary>
            public IFormatProvider<CharacterFormatData> CharacterFormatProvider
            {
                get { return this; }
            }
            /// <summary>
            /// A start override takes precedence; otherwise Start is resolved through the level
            /// format chain. Setting goes through StartOverride.
            /// </summary>
            public int? Start
            {
                get
                {
                    return StartOverride ?? Format.ResolveValue(this, data => data.Start);
                }
                set
                {
                    StartOverride = value;
                }
            }
            public int Level
            {
                get { return index; }
            }
            #endregion
            #region IResolver<ListLevelFormatData> Members

            /// <summary>
            /// If the override has its own level format, only that format is asked, and a null
            /// result gives false without consulting the list style; otherwise the list style's
            /// level answers.
            /// </summary>
            bool IResolver<ListLevelFormatData>.TryResolve<T>(Func<ListLevelFormatData, T> resolverFunc, out T value)
            {
                var lvlOverride = styleInstance.GetLvlOverride(Level);
                if (lvlOverride?.lvl != null)
                {
                    value = resolverFunc(lvlOverride.lvl);
                    return value != null;
                }
                return styleInstance.style[Level].TryResolve(resolverFunc, out value);
            }

            #endregion
            #region IFormatProvider<ListLevelFormatData> Members
            /// <summary>
            /// Read order is the override's level format, then the list style's frozen level, then
            /// the list style's empty level data. A write always stores into the override, creating
            /// it and any missing lower overrides.
            /// </summary>
            ListLevelFormatData IFlyweightProvider<ListLevelFormatData>.Item
            {
                get
                {
                    var lvl = styleInstance.GetLvlOverride(Level)?.lvl ??
                              styleInstance.style.GetFrozenLvl(Level) ?? styleInstance.style.EmptyListLevelFormatData;
                    return lvl;
                }
                set 
                {
                    styleInstance.SetLvlOverride(Level).lvl = value;
                }
            }

            /// <summary>
            /// Null when the list style has no document, because the cache comes from the
            /// document's FormatCache.
            /// </summary>
            FlyweightFactory<ListLevelFormatData> IFlyweightProvider<ListLevelFormatData>.Factory
            {
                get
                {
                    return styleInstance.style.document?.FormatCache.ListLevelFormatDataCache;
                }
            }

            #endregion
            #region IResolver<ParagraphFormatData> Members

            /// <summary>
            /// Resolves PPr through this provider's level format chain, then applies resolverFunc;
            /// returns false when there is no PPr or the result is null.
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
            #region IFormatProvider<ParagraphFormatData> Members

            /// <summary>
            /// Falls back to the list style's empty paragraph data when nothing resolves. A
            /// resolved object that is not the override level's own PPr is frozen before it is
            /// returned, while the override's own PPr is returned unfrozen.
            /// </summary>
            ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
            {
                get
                {
                    var pPr = Format.ResolveValue(this, data => data.PPr);
                    if (pPr == null)
                    {
                        pPr = styleInstance.style.EmptyParagraphFormatData;
                    }
                    else
                    {
                        var lvlOverride = styleInstance.GetLvlOverride(Level);
                        if (lvlOverride?.lvl == null || lvlOverride.lvl.PPr != pPr)
                        {
                            Freezable.FreezeObject(pPr);
                        }
                    }
                    return pPr;
                }
                set
                {
                    FlyweightUtilities.ExecuteModify(this, data => data.PPr = value);
                }
            }

            FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
            {
                get
                {
                    return styleInstance.style.document?.FormatCache.ParagraphFormatDataCache;
                }
            }

            #endregion
            #region IResolver<CharacterFormatData> Members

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
            #region IFormatProvider<CharacterFormatData> Members

            /// <summary>
            /// Same rules as the paragraph Item above, applied to RPr and the empty character data.
            /// </summary>
            CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
            {
                get
                {
                    var rPr = Format.ResolveValue(this, data => data.RPr);
                    if (rPr == null)
                    {
                        rPr = styleInstance.style.EmptyCharacterFormatData;
                    }
                    else
                    {
                        var lvlOverride = styleInstance.GetLvlOverride(Level);
                        if (lvlOverride?.lvl == null || lvlOverride.lvl.RPr != rPr)
                        {
                            Freezable.FreezeObject(rPr);
                        }
                    }
                    return rPr;
                }
                set
                {
                    FlyweightUtilities.ExecuteModify(this, data => data.RPr = value);
                }
            }

            FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
            {
                get
                {
                    return styleInstance.style.document?.FormatCache.CharacterFormatDataCache;
                }
            }

            #endregion
        }
        #endregion
        #region IListLevelFormatCollectionProvider Members

        /// <summary>
        /// Built on first access and kept, so later reads return the same collection.
        /// </summary>
        public ListLevelFormatCollection ListLevelFormats
        {
            get
            {
                if (listLevelFormats == null)
                {
                    listLevelFormats = new ListLevelFormatCollection(this);
                }
                return listLevelFormats;
            }
        }
        #endregion
        #region Other Functions
        /// <summary>
        /// True only when all nine slots are null. Because SetLvlOverride also fills lower slots,
        /// any write to a level makes this false, even if that override later holds nothing.
        /// </summary>
        internal bool IsEmpty
        {
            get
            {
                for (var i = 0; i < lvlOverride.Length; i++)
                {
                    if (lvlOverride[i] != null)
                    {
                        return false;
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// Creates a new provider on each call; providers cache nothing, so two providers for the
        /// same level see the same state.
        /// </summary>
        public IListLevelFormatProvider this[int index]
        {
            get { return new ListLevelFormatProvider(this, index); }
        }
        /// <summary>
        /// Returns null when any lower slot is empty. Example: with slots 0 and 2 set but 1 empty,
        /// index 2 gives null while index 0 is still returned.
        /// </summary>
        private ListLevelOverride GetLvlOverride(int index)
        {
            // All previous list level overrides must also exist!
            for (var i = 0; i < index; i++)
            {
                if (lvlOverride[i] == null)
                {
                    return null;
                }
            }
            return lvlOverride[index];
        }
        /// <summary>
        /// Creates empty overrides for every empty lower slot and for the slot itself, so a later
        /// GetLvlOverride(index) finds it. Example: with all slots empty, index 2 fills slots 0, 1
        /// and 2.
        /// </summary>
        private ListLevelOverride SetLvlOverride(int index)
        {
            // All previous list level overrides must also exist!
            for (var i = 0; i < index; i++)
            {
                if (lvlOverride[i] == null)
                {
                    lvlOverride[i] = new ListLevelOverride();
                }
            }
            var ori = lvlOverride[index];
            if (ori == null)
            {
                ori = new ListLevelOverride();
                lvlOverride[index] = ori;
            }
            return ori;
        }

        /// <summary>
        /// Walks from the given paragraph style up its BaseStyle chain. For each style it scans
        /// levels 0 to 8, checking the override's level format before the list style's level, and
        /// the first reference match wins. Example: if style B is based on A and only A is tied to
        /// level 0, the result is 0, found on the second pass. Returns null when nothing matches or
        /// paragraphStyle is null.
        /// </summary>
        internal int? GetAssociatedParagraphStyleLevel(ParagraphStyle paragraphStyle)
        {
            // Levels are read from the list style's BaseStyle when it has one, else from the style
            // itself.
            var listStyle = style.BaseStyle ?? style;
            for (; paragraphStyle != null; paragraphStyle = paragraphStyle.BaseStyle)
            {
                for (var i = 0; i < lvlOverride.Length; i++)
                {
                    var lvl = GetLvlOverride(i)?.lvl;
                    if (lvl != null && lvl.PStyle == paragraphStyle)
                    {
                        return i;
                    }
                    lvl = listStyle.lvl[i];
                    if (lvl != null && lvl.PStyle == paragraphStyle)
                    {
                        return i;
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// Ties paragraphStyle to level ilvl on the override and on the list style level, where
        /// each exists. It clears the style from every other level that points to it, so the style
        /// ends up tied to at most one level index. An ilvl outside 0 to 8 only clears.
        /// </summary>
        internal void SetAssociatedParagraphStyleLevel(ParagraphStyle paragraphStyle, int ilvl)
        {
            var listStyle = style.BaseStyle ?? style;
            for (var i = 0; i < lvlOverride.Length; i++)
            {
                if (i == ilvl)
                {
                    if (GetLvlOverride(i)?.lvl != null)
                    {
                        FlyweightUtilities.ExecuteModify(this[i], data => data.PStyle = paragraphStyle);
                    }
                    if (listStyle.lvl[i] != null)
                    {
                        FlyweightUtilities.ExecuteModify(listStyle[i], data => data.PStyle = paragraphStyle);
                    }
                }
                else
                {
                    var lvl = GetLvlOverride(i)?.lvl;
                    if (lvl != null && lvl.PStyle == paragraphStyle)
                    {
                        FlyweightUtilities.ExecuteModify(this[i], data => data.PStyle = null);
                    }
                    lvl = listStyle.lvl[i];
                    if (lvl != null && lvl.PStyle == paragraphStyle)
                    {
                        FlyweightUtilities.ExecuteModify(listStyle[i], data => data.PStyle = null);
                    }
                }
            }
        }
        #endregion
        #region StructureMethods

        /// <summary>
        /// Compares raw slots, not GetLvlOverride results, so an override after a gap still counts.
        /// The list style must then be the same object or structurally equal.
        /// </summary>
        internal bool StructurallyEquals(ListStyleInstance other)
        {
            if (other == null)
            {
                return false;
            }
            for (var i = 0; i < lvlOverride.Length; i++)
            {
                var thisOverride = lvlOverride[i];
                var otherOverride = other.lvlOverride[i];
                if (thisOverride == null ? otherOverride != null : !thisOverride.StructurallyEquals(otherOverride))
                {
                    return false;
                }
            }
            return style == other.style || style != null && style.StructurallyEquals(other.style);
        }
        #endregion
    }
}
