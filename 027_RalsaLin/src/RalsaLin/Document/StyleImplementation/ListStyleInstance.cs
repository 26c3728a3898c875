/*
 * Applies per-instance overrides on top of a shared ListStyle, with up to nine level slots. An
 * override is visible only when every lower slot is also filled. SetLvlOverride keeps that rule by
 * creating empty overrides for the lower slots. Each level is exposed as a short-lived
 * ListLevelFormatProvider, which reads the override first and falls back to the list style. That
 * provider also derives start values, resolves paragraph and character formatting, and picks the
 * flyweight caches of the style's document. The associated-paragraph-style methods search and edit
 * both the overrides and the base list style.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document.StyleImplementation
{
    internal sealed class ListStyleInstance : IListLevelFormatCollectionProvider
    {
        internal readonly ListStyle style;
        /// <summary>
        /// Nine slots, indexes 0 through 8; a null slot hides every slot above it from
        /// GetLvlOverride.
        /// </summary>
        internal readonly ListLevelOverride[] lvlOverride = new ListLevelOverride[9];

        internal ListStyleInstance(ListStyle style)
        {
            this.style = style;
        }

        /// <summary>
        /// Created on first access and then reused for the life of this instance.
        /// </summary>
        public ListLevelFormatCollection ListLevelFormats
        {
            get
            {
                if(listLevelFormats == null)
                {
                    listLevelFormats = new ListLevelFormatCollection(this);
                }
                return listLevelFormats;
            }
        }

        /// <summary>
        /// Checks the raw slots, so even a placeholder override created by SetLvlOverride makes the
        /// instance non-empty.
        /// </summary>
        internal bool IsEmpty
        {
            get
            {
                for(int i = 0; i < lvlOverride.Length; i++)
                {
                    if(lvlOverride[i] != null)
                    {
                        return false;
                    }
                }
                return true;
            }
        }

        /// <summary>
        /// Returns a new provider on every call; the index is checked only when a slot is actually
        /// read.
        /// </summary>
        public IListLevelFormatProvider this[int index]
        {
            get
            {
                return new ListLevelFormatProvider(this, index);
            }
        }

        /// <summary>
        /// Returns the slot only if every lower slot is filled. For example, with slots 0 and 2 set
        /// but slot 1 null, index 2 yields null while index 0 yields its override.
        /// </summary>
        private ListLevelOverride GetLvlOverride(int index)
        {
            for(int i = 0; i < index; i++)
            {
                if(lvlOverride[i] == null)
                {
                    return null;
                }
            }
            return lvlOverride[index];
        }

        /// <summary>
        /// Fills each empty slot below index with a blank override, then returns the slot at index,
        /// creating it if needed. Setting index 3 on an empty instance therefore allocates slots 0
        /// to 3.
        /// </summary>
        private ListLevelOverride SetLvlOverride(int index)
        {
            for(int i = 0; i < index; i++)
            {
                if(lvlOverride[i] == null)
                {
                    lvlOverride[i] = new ListLevelOverride();
                }
            }
            return lvlOverride[index] ?? (lvlOverride[index] = new ListLevelOverride());
        }

        /// <summary>
        /// Walks from paragraphStyle up its BaseStyle chain. At each style it scans levels 0 to 8
        /// and checks the visible override's PStyle, then the base list style's raw level,
        /// returning the first match. Example: if P derives from Q and only level 2 links to Q, the
        /// result is 2. A null paragraphStyle yields null.
        /// </summary>
        internal int? GetAssociatedParagraphStyleLevel(ParagraphStyle paragraphStyle)
        {
            var baseListStyle = (style.BaseStyle != null) ? style.BaseStyle : style;

            for(; paragraphStyle != null; paragraphStyle = paragraphStyle.BaseStyle)
            {
                for(int i = 0; i < lvlOverride.Length; i++)
                {
                    if(GetLvlOverride(i)?.lvl?.PStyle == paragraphStyle)
                    {
                        return i;
                    }

                    if(baseListStyle.lvl[i]?.PStyle == paragraphStyle)
                    {
                        return i;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// At level ilvl, it sets PStyle on the override level and on the base list style level,
        /// wherever each exists. On every other level, it clears PStyle wherever it equals
        /// paragraphStyle. If ilvl is outside 0 to 8, only the clearing happens.
        /// </summary>
        internal void SetAssociatedParagraphStyleLevel(ParagraphStyle paragraphStyle, int ilvl)
        {
            var baseListStyle = (style.BaseStyle != null) ? style.BaseStyle : style;

            for(int i = 0; i < lvlOverride.Length; i++)
            {
                if(i == ilvl)
                {
                    if(GetLvlOverride(i)?.lvl != null)
                    {
                        FlyweightUtilities.ExecuteModify(this[i], data => data.PStyle = paragraphStyle);
                    }

                    if(baseListStyle.lvl[i] != null)
                    {
                        FlyweightUtilities.ExecuteModify<ListLevelFormatData>(baseListStyle[i], data => data.PStyle = paragraphStyle);
                    }
                }
                else
                {
                    if(GetLvlOverride(i)?.lvl?.PStyle == paragraphStyle)
                    {
                        FlyweightUtilities.ExecuteModify(this[i], data => data.PStyle = null);
                    }

                    if(baseListStyle.lvl[i]?.PStyle == paragraphStyle)
                    {
                        FlyweightUtilities.ExecuteModify<ListLevelFormatData>(baseListStyle[i], data => data.PStyle = null);
                    }
                }
            }
        }

        /// <summary>
        /// Compares raw slots position by position, placeholders included, and then the list styles
        /// by identity or structure.
        /// </summary>
        internal bool StructurallyEquals(ListStyleInstance other)
        {
            if(other == null)
            {
                return false;
            }

            for(int i = 0; i < lvlOverride.Length; i++)
            {
                ListLevelOverride lvlOvr = lvlOverride[i];
                if(lvlOvr != null ? !lvlOvr.StructurallyEquals(other.lvlOverride[i]) : other.lvlOverride[i] != null)
                {
                    return false;
                }
            }

            return ReferenceEquals(style, other.style) || style?.StructurallyEquals(other.style) == true;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListLevelFormatCollection listLevelFormats;


        /// <summary>
        /// Lightweight view of one level of an instance; it holds no format data of its own.
        /// </summary>
        private sealed class ListLevelFormatProvider : IListLevelFormatProvider, IFormatProvider<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
        {
            private readonly ListStyleInstance styleInstance;
            private readonly int index;

            public ListLevelFormatProvider(ListStyleInstance styleInstance, int index)
            {
                this.styleInstance = styleInstance;
                this.index = index;
            }

            /// <summary>
            /// Returns the shared list style while this level has no visible override, and the
            /// instance once it does.
            /// </summary>
            public object Key
            {
                get { return styleInstance.GetLvlOverride(Level) == null ? styleInstance.style : (object)styleInstance; }
            }

            public int Level
            {
                get { return index; }
            }

            /// <summary>
            /// A non-null StartOverride wins; otherwise the start resolved from the level data is
            /// used. Assigning stores the value as the override.
            /// </summary>
            public int? Start
            {
                get
                {
                    var start = StartOverride;
                    return (start == null) ? Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.Start) : start;
                }
                set
                {
                    StartOverride = value;
                }
            }
   
            /// <summary>
            /// The start value counts only when startOverride is set. The override level's own
            /// Start then takes precedence: startOverride 5 with lvl.Start 3 yields 3. With
            /// startOverride null the result is null even if lvl.Start is set.
            /// </summary>
            public int? StartOverride
            {
                get
                {
                    var lvlOverride = styleInstance.GetLvlOverride(Level);
                    var startOverride = lvlOverride?.startOverride;
                    if(startOverride != null)
                    {
                        var lvl = lvlOverride.lvl;
                        if(lvl?.Start != null)
                        {
                            startOverride = lvl.Start;
                        }
                    }

                    return startOverride;
                }
                // Creates the slot chain, records the value and clears any Start on the override
                // level, so that the next read returns the value just assigned.
                private set
                {
                    var lvlOverride = styleInstance.SetLvlOverride(Level);
                    lvlOverride.startOverride = value;

                    var lvl = lvlOverride.lvl;
                    if(lvl?.Start != null)
                    {
                        FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.Start = null);
                    }
                }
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
            /// A visible override level is used on its own, even when the resolver yields null
            /// there; only without one does the lookup go to the list style's level.
            /// </summary>
            public bool TryResolve<U>(Func<ListLevelFormatData, U> resolverFunc, out U value)
            {
                var lvlVal = styleInstance.GetLvlOverride(Level)?.lvl;

                if(lvlVal != null)
                {
                    value = resolverFunc(lvlVal);
                    return value != null;
                }

                return styleInstance.style[Level].TryResolve(resolverFunc, out value);
            }

            /// <summary>
            /// Order of lookup: the override level, then the style's frozen level, then the style's
            /// empty level data. Assigning creates the slot chain as needed.
            /// </summary>
            public ListLevelFormatData Item
            {
                get
                {
                    return styleInstance.GetLvlOverride(Level)?.lvl ?? styleInstance.style.GetFrozenLvl(Level) ?? styleInstance.style.EmptyListLevelFormatData;
                }
                set
                {
                    styleInstance.SetLvlOverride(Level).lvl = value;
                }
            }

            /// <summary>
            /// Null when the list style has no document.
            /// </summary>
            public FlyweightFactory<ListLevelFormatData> Factory
            {
                get { return styleInstance.style.document?.FormatCache.ListLevelFormatDataCache; }
            }

            /// <summary>
            /// Resolves PPr through this provider's level lookup, then applies resolverFunc as
            /// ListLevelFormatData.TryResolve does.
            /// </summary>
            public bool TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
            {
                var paragraphFormatData = Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.PPr);

                if(paragraphFormatData != null)
                {
                    value = resolverFunc(paragraphFormatData);
                    return value != null;
                }
                else
                {
                    value = default(U);
                    return false;
                }
            }

            /// <summary>
            /// With no PPr, the style's empty paragraph data is returned. A PPr not owned by this
            /// level's override is frozen before it is returned, while the override's own PPr is
            /// returned unchanged.
            /// </summary>
            ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
            {
                get
                {
                    var paragraphFormatData = Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.PPr);
                    if(paragraphFormatData == null)
                    {
                        paragraphFormatData = styleInstance.style.EmptyParagraphFormatData;
                    }
                    else
                    {
                        var lvlValue = styleInstance.GetLvlOverride(Level)?.lvl;
                        // A missing override, or a PPr differing from the override's, means the
                        // data came from the list style.
                        if(lvlValue == null || !ReferenceEquals(lvlValue.PPr, paragraphFormatData))
                        {
                            Freezable.FreezeObject(paragraphFormatData);
                        }
                    }

                    return paragraphFormatData;
                }
                set
                {
                    FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.PPr = value);
                } 
            }

            FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
            {
                get { return styleInstance.style.document?.FormatCache.ParagraphFormatDataCache; }
            }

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

            /// <summary>
            /// Character counterpart of the paragraph Item above, using RPr and the style's empty
            /// character data.
            /// </summary>
            CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
            {
                get
                {
                    var characterFormatData = Format.ResolveValue((IFormatProvider<ListLevelFormatData>)this, data => data.RPr);
                    if(characterFormatData == null)
                    {
                        characterFormatData = styleInstance.style.EmptyCharacterFormatData;
                    }
                    else
                    {
                        var lvlValue = styleInstance.GetLvlOverride(Level)?.lvl;
                        if(lvlValue == null || !ReferenceEquals(lvlValue.RPr, characterFormatData))
                        {
                            Freezable.FreezeObject(characterFormatData);
                        }
                    }

                    return characterFormatData;
                }
                set
                {
                    FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.RPr = value);
                } 
            }

            FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
            {
                get { return styleInstance.style.document?.FormatCache.CharacterFormatDataCache; }
            }
        }
    }
}
