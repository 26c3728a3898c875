/*
 * Holds a list style's formatting for each list level. The style either owns its level array or
 * reads its levels from a base style until one of its levels is written. Level data is reached
 * through small ListLevelFormatProvider objects, made per index. They resolve list-level,
 * paragraph and character formats, freezing any data borrowed from the base style, and supply the
 * owning document's flyweight caches. Setting Document stamps the document onto every level's data
 * and registers providers in the format caches.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Utilities.Flyweight;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Document
{
    public sealed class ListStyle : Style, IListLevelFormatCollectionProvider
    {
        /// <summary>
        /// One entry per list level. A null entry means the level has no data of its own, either
        /// because a base style supplies it or because it was never set, and readers then fall back
        /// to empty format data.
        /// </summary>
        internal readonly ListLevelFormatData[] lvl;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal DocumentModel document;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListStyle baseStyle;

        /// <summary>
        /// Created lazily by ListLevelFormats on first access and reused afterwards.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListLevelFormatCollection listLevelFormats;

        public ListStyle(string name, ListTemplateType type)
            : this(type)
        {
            Name = name;
        }

        /// <summary>
        /// Starts as a hybrid multi-level list whose levels are prefilled from the given template
        /// type.
        /// </summary>
        public ListStyle(ListTemplateType type)
        {
            ListType = ListStyleType.HybridMultiLevel;
            this.lvl = ListLevelCreator.Create(type);
        }

        internal ListStyle()
        {
            // Nine null levels. Used by cloning, which fills list metadata but leaves the levels
            // unset here.
            this.lvl = new ListLevelFormatData[9];
        }

        private ListStyle(ListStyle source) : this()
        {
            // An empty or null source name is not copied, so Name keeps its default.
            if (!string.IsNullOrEmpty(source.Name))
                Name = source.Name;

            ListType = source.ListType;
            TemplateCode = source.TemplateCode;
            ListName = source.ListName;
        }

        internal int? Identifier
        {
            get;
            set;
        }

        internal ListStyleType? ListType
        {
            get;
            set;
        }

        internal int? TemplateCode
        {
            get;
            set;
        }

        internal string ListName
        {
            get;
            set;
        }

        public override StyleType StyleType
        {
            get
            {
                return StyleType.List;
            }
        }

        public ListStyle BaseStyle
        {
            get
            {
                return this.baseStyle;
            }

            set
            {
                // Attaching a base is only allowed while this style is outside the document's
                // style collection. The own levels are discarded because level reads go to the
                // base from then on.
                CheckBaseStyle(value);

                if (value != null)
                {
                    if (this.document != null && this.document.Styles.Contains(this))
                        throw new InvalidOperationException("Base list style can only be set on list styles which are not contained in document's style collection.");

                    for (int i = 0; i < lvl.Length; i++)
                        lvl[i] = null;
                }
                else if (this.baseStyle != null)
                {
                    // Removing a base keeps the current look: each base level is frozen and shared
                    // into this array, so its data cannot be mutated through this style.
                    for (int i = 0; i < this.baseStyle.lvl.Length; i++)
                        this.lvl[i] = this.baseStyle.GetFrozenLvl(i);
                }

                // Assigned last so the branch above still sees the previous base.
                this.baseStyle = value;
            }
        }

        public ListLevelFormatCollection ListLevelFormats
        {
            get
            {
                if (this.listLevelFormats == null)
                    this.listLevelFormats = new ListLevelFormatCollection(this);

                return this.listLevelFormats;
            }
        }

        protected override Style BaseStyleCore
        {
            get { return BaseStyle; }
            set { BaseStyle = (ListStyle)value; }
        }

        public override DocumentModel Document
        {
            get
            {
                return this.document;
            }

            protected set
            {
                if (value == null)
                    throw new InvalidOperationException();

                this.document = value;
                // A provider for each index is passed so the format caches can hold per-level
                // providers of this style.
                SetLvlDocument(this.lvl, value, i => this[i]);
            }
        }

        /// <summary>
        /// Takes a provider getter rather than a style, so any owner of a level array can use it.
        /// Null levels are skipped. For each other level it sets Document on the level data and on
        /// its paragraph and character parts, and registers the provider in a cache only when that
        /// part exists.
        /// </summary>
        internal static void SetLvlDocument<TFormatProvider>(ListLevelFormatData[] lvl, DocumentModel value, Func<int, TFormatProvider> providerGetter)
            where TFormatProvider : IFormatProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData>
        {
            for (int i = 0; i < lvl.Length; i++)
            {
                ListLevelFormatData data = lvl[i];

                if (data != null)
                {
                    data.Document = value;

                    if (data.PPr != null)
                    {
                        data.PPr.Document = value;
                        value.FormatCache.ParagraphFormatDataCache.AddItem(providerGetter(i));
                    }

                    if (data.RPr != null)
                    {
                        data.RPr.Document = value;
                        value.FormatCache.CharacterFormatDataCache.AddItem(providerGetter(i));
                    }
                }
            }
        }

        internal override Style CreateCloneInstance()
        {
            // The copy carries name and list metadata; OnCloneInstance runs afterwards on the new
            // instance.
            ListStyle cloneStyle = new ListStyle(this);
            OnCloneInstance(cloneStyle);
            return cloneStyle;
        }

        internal override bool StructurallyEquals(Style other)
        {
            if (!base.StructurallyEquals(other))
                return false;

            ListStyle that = (ListStyle)other;

            // A pair matches when it is the same instance, including both null, or when the own
            // level is non-null and structurally equal to the other. A null own level against a
            // non-null one fails.
            for (int i = 0; i < lvl.Length; i++)
            {
                ListLevelFormatData a = lvl[i];
                ListLevelFormatData b = that.lvl[i];

                if (!ReferenceEquals(a, b))
                {
                    if (a == null || !a.StructurallyEquals(b))
                        return false;
                }
            }

            return true;
        }

        internal override bool ResolvedEquals(Style other)
        {
            // Stricter than structural equality: each level pair must also be equal under
            // object.Equals, which accepts null on either side.
            if (!StructurallyEquals(other))
                return false;

            ListStyle that = (ListStyle)other;

            for (int i = 0; i < lvl.Length; i++)
            {
                if (!object.Equals(lvl[i], that.lvl[i]))
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Freezes the stored level in place on first use and returns that same instance, so a
        /// base's data can be shared with derived styles without copying. A null level returns
        /// null.
        /// </summary>
        internal ListLevelFormatData GetFrozenLvl(int index)
        {
            ListLevelFormatData ret = lvl[index];

            if (ret != null && !ret.IsFrozen)
                ret.Freeze();

            return ret;
        }

        internal ListLevelFormatProvider this[int index]
        {
            get
            {
                // A new provider is made per call, holding only the style and index, so it always
                // reads the current level array.
                return new ListLevelFormatProvider(this, index);
            }
        }

        IListLevelFormatProvider IListLevelFormatCollectionProvider.this[int index]
        {
            get
            {
                return this[index];
            }
        }

        internal sealed class ListLevelFormatProvider : IListLevelFormatProvider,
            IFormatProvider<ListLevelFormatData>, IResolver<ListLevelFormatData>, IFlyweightProvider<ListLevelFormatData>,
            IFormatProvider<ParagraphFormatData>, IResolver<ParagraphFormatData>, IFlyweightProvider<ParagraphFormatData>,
            IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
        {
            private readonly ListStyle style;
            private readonly int index;

            public ListLevelFormatProvider(ListStyle style, int index)
            {
                this.style = style;
                this.index = index;
            }

            public object Key
            {
                get
                {
                    // The key is the style itself, so every provider of one style shares a key.
                    return this.style;
                }
            }

            public int Level
            {
                get
                {
                    return this.index;
                }
            }

            public int? Start
            {
                get
                {
                    return this.ResolveValue((ListLevelFormatData data) => data.Start);
                }

                set
                {
                    this.ExecuteModify((ListLevelFormatData data) => { data.Start = value; });
                }
            }

            public int? StartOverride
            {
                // List styles carry no start override, so this is always null.
                get
                {
                    return null;
                }
            }

            public IFormatProvider<ParagraphFormatData> ParagraphFormatProvider
            {
                get
                {
                    return this;
                }
            }

            public IFormatProvider<CharacterFormatData> CharacterFormatProvider
            {
                get
                {
                    return this;
                }
            }

            public bool TryResolve<U>(Func<ListLevelFormatData, U> resolverFunc, out U value)
            {
                // Reads the base style's level when a base is set, else this style's own. Success
                // needs both level data and a non-null projected value: a level whose Start is
                // null returns false.
                ListLevelFormatData data = (style.BaseStyle ?? style).lvl[this.Level];

                if (data != null)
                {
                    value = resolverFunc(data);
                    return value != null;
                }

                value = default(U);
                return false;
            }

            public ListLevelFormatData Item
            {
                get
                {
                    ListLevelFormatData ret;

                    // With a base set, the base's level is returned frozen, so changes made
                    // through this provider cannot alter the base.
                    if (this.style.baseStyle != null)
                    {
                        ret = this.style.baseStyle.GetFrozenLvl(this.Level);
                    }
                    else
                    {
                        ret = this.style.lvl[this.Level];
                    }

                    // A missing level yields the style's empty level data instead of null.
                    if (ret == null)
                        ret = this.style.EmptyListLevelFormatData;

                    return ret;
                }

                set
                {
                    this.style.lvl[this.Level] = value;

                    // Writing a level while a base is set turns this style standalone. The other
                    // levels are copied frozen from the base, then the base link is dropped, so
                    // later reads use this style's own array.
                    if (value != null && this.style.baseStyle != null)
                    {
                        for (int i = 0; i < this.style.baseStyle.lvl.Length; i++)
                        {
                            if (i != this.Level)
                                this.style.lvl[i] = this.style.baseStyle.GetFrozenLvl(i);
                        }

                        this.style.baseStyle = null;
                    }
                }
            }

            public FlyweightFactory<ListLevelFormatData> Factory
            {
                get
                {
                    // Without a document there is no flyweight cache, so null is returned.
                    if (this.style.document != null)
                    {
                        return this.style.document.FormatCache.ListLevelFormatDataCache;
                    }
                    else
                    {
                        return null;
                    }
                }
            }

            public bool TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
            {
                // Paragraph data is the resolved level's PPr, so with a base set it comes from the
                // base.
                ParagraphFormatData data = ((IFormatProvider<ListLevelFormatData>)this).ResolveValue(d => d.PPr);

                if (data != null)
                {
                    value = resolverFunc(data);
                    return value != null;
                }

                value = default(U);
                return false;
            }

            ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
            {
                get
                {
                    ParagraphFormatData ret = ((IFormatProvider<ListLevelFormatData>)this).ResolveValue(d => d.PPr);

                    if (ret == null)
                    {
                        ret = this.style.EmptyParagraphFormatData;
                    }
                    else
                    {
                        ListLevelFormatData data = this.style.lvl[this.Level];

                        // Paragraph data not stored in this style's own level belongs to the base,
                        // so it is frozen before being handed out. This style's own PPr is
                        // returned unfrozen.
                        if (data == null || data.PPr != ret)
                            Freezable.FreezeObject(ret);
                    }

                    return ret;
                }

                set
                {
                    this.ExecuteModify((ListLevelFormatData data) => { data.PPr = value; });
                }
            }

            FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
            {
                get
                {
                    if (this.style.document != null)
                    {
                        return this.style.document.FormatCache.ParagraphFormatDataCache;
                    }
                    else
                    {
                        return null;
                    }
                }
            }

            public bool TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
            {
                // Mirrors the paragraph case, using the resolved level's RPr.
                CharacterFormatData data = ((IFormatProvider<ListLevelFormatData>)this).ResolveValue(d => d.RPr);

                if (data != null)
                {
                    value = resolverFunc(data);
                    return value != null;
                }

                value = default(U);
                return false;
            }

            CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
            {
                get
                {
                    CharacterFormatData ret = ((IFormatProvider<ListLevelFormatData>)this).ResolveValue(d => d.RPr);

                    if (ret == null)
                    {
                        ret = this.style.EmptyCharacterFormatData;
                    }
                    else
                    {
                        ListLevelFormatData data = this.style.lvl[this.Level];

                        // Character data not stored in this style's own level belongs to the base,
                        // so it is frozen before being handed out.
                        if (data == null || data.RPr != ret)
                            Freezable.FreezeObject(ret);
                    }

                    return ret;
                }

                set
                {
                    this.ExecuteModify((ListLevelFormatData data) => { data.RPr = value; });
                }
            }

            FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
            {
                get
                {
                    if (this.style.document != null)
                    {
                        return this.style.document.FormatCache.CharacterFormatDataCache;
                    }
                    else
                    {
                        return null;
                    }
                }
            }
        }
    }
}
