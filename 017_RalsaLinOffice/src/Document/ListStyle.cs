/*
 * Defines a list style whose formatting per list level is kept in an array of level data, either
 * owned by the style or read through a base list style. Each index lookup creates a small provider
 * object for one level. Providers read the base's levels when a base is set, fall back to the
 * style's empty format data when a level is null, and freeze data they share. Assigning a level
 * while a base is set detaches the style by copying the base's other levels as frozen data.
 * Attaching the style to a document registers the paragraph and character formats of each non-null
 * level with the document's format caches.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a list style.
    /// </summary>
    public sealed class ListStyle : Style, IListLevelFormatCollectionProvider
    {
        /// <summary>
        /// Format data for each list level, indexed by level number. An entry is null when the
        /// level has no data of its own, and every entry is null while a base style supplies the
        /// levels. Providers read and replace entries in this array in place.
        /// </summary>
        internal readonly ListLevelFormatData[] lvl;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal DocumentModel document;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListStyle baseStyle;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListLevelFormatCollection listLevelFormats;

        /// <summary>
        /// Initializes a new instance of the ListStyle class.
        /// </summary>
        /// <param name="name">The name of the list style.</param>
        /// <param name="type">The list template type.</param>
        public ListStyle(string name, ListTemplateType type)
            : this(type)
        {
            this.Name = name;
        }

        /// <summary>
        /// Initializes a new instance of the ListStyle class.
        /// </summary>
        /// <param name="type">The list template type.</param>
        public ListStyle(ListTemplateType type)
        {
            this.ListType = ListStyleType.HybridMultiLevel;

            // The template builds the level array, so its length comes from ListLevelCreator
            // rather than the fixed nine slots used by the internal constructor.
            this.lvl = ListLevelCreator.Create(type);
        }

        internal ListStyle()
        {
            // Nine null slots, so a style made here has no level data until levels are assigned.
            this.lvl = new ListLevelFormatData[9];
        }

        /// <summary>
        /// Copies only the scalar list properties, and the clone's level array starts as nine null
        /// slots. The name is assigned only when the source has a non-empty one.
        /// </summary>
        ListStyle(ListStyle source)
            : this()
        {
            if (!String.IsNullOrEmpty(source.Name))
            {
                this.Name = source.Name;
            }
            this.ListType = source.ListType;
            this.TemplateCode = source.TemplateCode;
            this.ListName = source.ListName;
        }

        internal int? Identifier { get; set; }

        internal ListStyleType? ListType { get; set; }

        internal int? TemplateCode { get; set; }

        internal string ListName { get; set; }

        /// <summary>
        /// Gets the style type.
        /// </summary>
        public override StyleType StyleType
        {
            get { return StyleType.List; }
        }

        /// <summary>
        /// Gets or sets base style. List style can only have another list style as its base style.
        /// </summary>
        public ListStyle BaseStyle
        {
            get
            {
                return baseStyle;
            }
            set
            {
                this.CheckBaseStyle(value);

                if (value != null)
                {
                    // Only a style that isn't attached to a document, or isn't in that document's
                    // style collection, can gain a base.
                    if (document != null && document.Styles.Contains(this))
                    {
                        throw new InvalidOperationException("Base list style can only be set on list styles which are not contained in document's style collection.");
                    }
                    // With a base set, every level of this style is cleared so that reads go
                    // through the base's levels. Any formatting this style held before is
                    // discarded.
                    for (int i = 0; i < lvl.Length; i++)
                    {
                        lvl[i] = null;
                    }
                }
                else if (baseStyle != null)
                {
                    // Removing the base copies each of the base's levels as frozen data, so the
                    // style keeps the same resolved formatting. The shared objects are made
                    // read-only before both styles hold them, and the loop follows the base's
                    // array length.
                    for (int i = 0; i < baseStyle.lvl.Length; i++)
                    {
                        lvl[i] = baseStyle.GetFrozenLvl(i);
                    }
                }
                this.baseStyle = value;
            }
        }

        /// <summary>
        /// Gets the collection of information about per-level properties.
        /// </summary>
        public ListLevelFormatCollection ListLevelFormats
        {
            get
            {
                // Created on first access and cached for later calls.
                if (listLevelFormats == null)
                {
                    listLevelFormats = new ListLevelFormatCollection(this);
                }
                return listLevelFormats;
            }
        }

        // we need to explicitly implement these properties because we can't declare
        // covariant property setter
        protected override Style BaseStyleCore
        {
            get
            {
                return this.BaseStyle;
            }
            set
            {
                this.BaseStyle = (ListStyle)value;
            }
        }

        public override DocumentModel Document
        {
            get
            {
                return this.document;
            }
            protected set
            {
                // A style can't be detached by assigning null; null throws instead.
                if (value == null)
                {
                    throw new InvalidOperationException();
                }
                var d = value;
                this.document = value;

                // The provider for each level comes from this style's indexer, so each cache entry
                // is a new view of one level.
                SetLvlDocument(this.lvl, d, i => this[i]);
            }
        }

        /// <summary>
        /// Static and generic over the provider type, so any owner of a level array can attach it
        /// to a document. providerGetter maps a level index to the object registered in the caches.
        /// That object must also implement the flyweight provider interfaces, or the casts below
        /// throw InvalidCastException.
        /// </summary>
        internal static void SetLvlDocument<TFormatProvider>(ListLevelFormatData[] lvl, DocumentModel value, Func<int, TFormatProvider> providerGetter)
            where TFormatProvider : IFormatProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData>
        {
            for (int i = 0; i < lvl.Length; i++)
            {
                var data = lvl[i];
                // Null levels are skipped. A level's paragraph part and character part are each
                // registered only when present, so a level that has only PPr adds one cache entry.
                if (data != null)
                {
                    data.Document = value;
                    if (data.PPr != null)
                    {
                        data.PPr.Document = value;
                        value.FormatCache.ParagraphFormatDataCache.AddItem((IFlyweightProvider<ParagraphFormatData>)providerGetter(i));
                    }
                    if (data.RPr != null)
                    {
                        data.RPr.Document = value;
                        value.FormatCache.CharacterFormatDataCache.AddItem((IFlyweightProvider<CharacterFormatData>)providerGetter(i));
                    }
                }
            }
        }

        internal override Style CreateCloneInstance()
        {
            var clone = new ListStyle(this);
            // The clone starts with empty levels and is passed to OnCloneInstance before it is
            // returned.
            OnCloneInstance(clone);
            return clone;
        }

        internal override bool StructurallyEquals(Style other)
        {
            if (!base.StructurallyEquals(other))
            {
                return false;
            }
            var o = (ListStyle)other;
            for (int i = 0; i < lvl.Length; i++)
            {
                // Identical references, including a pair of null entries, count as equal without a
                // deeper check. A null entry here paired with a non-null entry on the other side
                // is unequal. For example, levels (A, null) against (A, null) match, while null
                // against B fails. The loop follows this style's array length.
                if (!Object.ReferenceEquals(lvl[i], o.lvl[i]))
                {
                    if (lvl[i] == null || !lvl[i].StructurallyEquals(o.lvl[i]))
                    {
                        return false;
                    }
                }
            }
            return true;
        }

        internal override bool ResolvedEquals(Style other)
        {
            // Resolved equality is stricter: after the structural check passes, each pair of
            // levels must also be equal under Object.Equals.
            if (!StructurallyEquals(other))
            {
                return false;
            }
            var o = (ListStyle)other;
            for (int i = 0; i < lvl.Length; i++)
            {
                if (!Object.Equals(lvl[i], o.lvl[i]))
                {
                    return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Freezes the stored level in place the first time it is requested and returns that same
        /// instance, or null for an empty level.
        /// </summary>
        internal ListLevelFormatData GetFrozenLvl(int index)
        {
            var data = lvl[index];
            if (data != null && !data.IsFrozen)
            {
                data.Freeze();
            }
            return data;
        }

        internal ListLevelFormatProvider this[int index]
        {
            get
            {
                // A new provider is created on every access. It holds only the style and the
                // index, so it always reads the array entry as it is now.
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

        internal sealed class ListLevelFormatProvider : IListLevelFormatProvider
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
                // The owning style is the key, so every provider for one style shares that key and
                // they differ only by Level.
                get { return this.style; }
            }

            public int Level
            {
                get { return this.index; }
            }

            public int? Start
            {
                get
                {
                    return Format.ResolveValue<ListLevelFormatData, int?>(this, data => data.Start);
                }
                set
                {
                    FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.Start = value);
                }
            }

            public int? StartOverride
            {
                get
                {
                    // A list style never has a start override, so this is always null.
                    return null;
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

            public bool TryResolve<U>(Func<ListLevelFormatData, U> resolverFunc, out U value)
            {
                // Reads the base style's level when a base is set, and this style's own level
                // otherwise. It returns true only when the level exists and the resolver's result
                // isn't null, so for a non-nullable value type U any existing level gives true.
                var data = (this.style.BaseStyle == null ? this.style : this.style.baseStyle).lvl[this.Level];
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
                    // With a base set, the base's level is frozen before it is returned, so it
                    // can't be edited through this style. Without a base, the style's own level is
                    // returned as it is. A missing level gives the style's empty level data
                    // instead of null.
                    var item = this.style.baseStyle != null ? this.style.baseStyle.GetFrozenLvl(Level) : this.style.lvl[this.Level];
                    if (item == null)
                    {
                        item = this.style.EmptyListLevelFormatData;
                    }
                    return item;
                }
                set
                {
                    // Assigning a non-null level while a base is set detaches the style. For nine
                    // levels with level 2 assigned, levels 0, 1 and 3 through 8 are copied frozen
                    // from the base. The base field is then cleared directly, which skips the
                    // BaseStyle setter and its checks. Assigning null stores null and leaves the
                    // base in place.
                    style.lvl[Level] = value;
                    if (value != null && style.baseStyle != null)
                    {
                        for (int i = 0; i < style.baseStyle.lvl.Length; i++)
                        {
                            if (i != Level)
                            {
                                style.lvl[i] = style.baseStyle.GetFrozenLvl(i);
                            }
                        }
                        style.baseStyle = null;
                    }
                }
            }

            public FlyweightFactory<ListLevelFormatData> Factory
            {
                get
                {
                    // Null while the style isn't attached to a document, and the same holds for
                    // the paragraph and character factories below.
                    return this.style.document != null ? this.style.document.FormatCache.ListLevelFormatDataCache : null;
                }
            }

            public bool TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
            {
                // Paragraph properties are first resolved from the level format. When no PPr
                // resolves, the method returns false with a default value.
                var data = Format.ResolveValue<ListLevelFormatData, ParagraphFormatData>(this, d => d.PPr);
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
                    var item = Format.ResolveValue<ListLevelFormatData, ParagraphFormatData>(this, d => d.PPr);
                    if (item == null)
                    {
                        item = style.EmptyParagraphFormatData;
                    }
                    else
                    {
                        var lvl = style.lvl[Level];
                        // Paragraph data that this style's own level doesn't hold, such as data
                        // from a base, is frozen before it is handed out. Data held by the own
                        // level is returned unfrozen.
                        if (lvl == null || !Object.ReferenceEquals(lvl.PPr, item))
                        {
                            Freezable.FreezeObject(item);
                        }
                    }
                    return item;
                }
                set
                {
                    // Paragraph properties are replaced on the level data through ExecuteModify,
                    // not written directly into the array.
                    FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.PPr = value);
                }
            }

            FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
            {
                get
                {
                    return this.style.document != null ? this.style.document.FormatCache.ParagraphFormatDataCache : null;
                }
            }

            public bool TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
            {
                // Character properties resolve the same way as paragraph properties, but from RPr.
                var data = Format.ResolveValue<ListLevelFormatData, CharacterFormatData>(this, d => d.RPr);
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
                    var item = Format.ResolveValue<ListLevelFormatData, CharacterFormatData>(this, d => d.RPr);
                    if (item == null)
                    {
                        item = style.EmptyCharacterFormatData;
                    }
                    else
                    {
                        var lvl = style.lvl[Level];
                        // Character data that doesn't belong to this style's own level is frozen
                        // before it is returned, as with paragraph data.
                        if (lvl == null || !Object.ReferenceEquals(lvl.RPr, item))
                        {
                            Freezable.FreezeObject(item);
                        }
                    }
                    return item;
                }
                set
                {
                    FlyweightUtilities.ExecuteModify<ListLevelFormatData>(this, data => data.RPr = value);
                }
            }

            FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
            {
                get
                {
                    return this.style.document != null ? this.style.document.FormatCache.CharacterFormatDataCache : null;
                }
            }
        }
    }
}
