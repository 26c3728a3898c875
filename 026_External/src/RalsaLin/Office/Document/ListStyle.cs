/*
 * Models a list style as nine per-level format slots. An empty slot falls back to the base style's
 * level, or, in a root style, to a default list built from the list type. Each level is reached
 * through ListLevelFormatProvider, a small view over a style and an index. The view reads through
 * GetFrozenLvl and writes into the style's own array, filling an empty slot with a blank level
 * first. Setting Document binds that document and a per-level provider to the paragraph and
 * character formats of every filled slot.
 */
using System;
using System.Diagnostics;
using System.Linq;
using External;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document {

    public sealed class ListStyle : Style, IListLevelFormatCollectionProvider {
        /// <summary>
        /// Slot i holds level i. A null slot means the level is inherited or taken from the
        /// defaults.
        /// </summary>
        internal readonly ListLevelFormatData[] lvl;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal DocumentModel document;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private ListStyle baseStyle;
        private int? id;
        /// <summary>
        /// GetFrozenLvl calls .Value on this when a root style has an empty slot, so that call
        /// throws InvalidOperationException while it is null.
        /// </summary>
        private ListStyleType? listType;
        private int? code;
        private String name;

        public ListStyle(String name, ListTemplateType type) : this(type) {
            this.ListName = name;
        }

        public ListStyle(ListTemplateType type) : this() {
            // The enum cast keeps the numeric value, so the two enums must line up member for
            // member.
            this.listType = (ListStyleType)type;
        }

        internal ListStyle() {
            // All nine slots start null, so every level falls back until it is set.
            this.lvl = new ListLevelFormatData[9];
        }

        private ListStyle(ListStyle source) {
            // Each level is copied, so a change to a level of the copy leaves the source as it was.
            // The document is not copied and stays null.
            this.lvl = Array.ConvertAll(source.lvl, data => data?.Clone());
            // The base style is shared by reference, so the copy inherits from the same object as
            // the source.
            this.baseStyle = source.baseStyle;
            this.id = source.id;
            this.listType = source.listType;
            this.code = source.code;
            this.name = source.name;
        }

        internal int? Identifier {
            get {
                return this.id;
            }

            set {
                this.id = value;
            }
        }

        internal ListStyleType? ListType {
            get {
                return this.listType;
            }

            set {
                this.listType = value;
            }
        }

        internal int? TemplateCode {
            get {
                return this.code;
            }

            set {
                this.code = value;
            }
        }

        internal String ListName {
            get {
                return this.name;
            }

            set {
                this.name = value;
            }
        }

        public override StyleType StyleType {
            get {
                return StyleType.List;
            }
        }

        public ListStyle BaseStyle {
            get {
                return this.baseStyle;
            }

            set {
                this.baseStyle = value;
            }
        }

        /// <summary>
        ///   継承云々のために、このプロパティ値がそのまま反映されないケースもあることに注意する。
        /// </summary>
        public ListLevelFormatCollection ListLevelFormats {
            // A new collection wrapping this style is built on each read. It holds no level data
            // of its own.
            get {
                return new ListLevelFormatCollection(this);
            }
        }

        protected override Style BaseStyleCore {
            get {
                return this.baseStyle;
            }

            set {
                // A base that is not a ListStyle becomes null, which makes this style a root.
                var mvalue = value as ListStyle;
                this.baseStyle = mvalue;
            }
        }

        public override DocumentModel Document {
            get {
                return this.document;
            }

            protected set {
                this.document = value;
                // Only filled slots are bound. Slots filled later through the provider's Item
                // setter bind themselves to the current document.
                ListStyle.SetLvlDocument(this.lvl, value, i => this.CreateLevelProvider(i));
            }
        }

        internal static void SetLvlDocument<TFormatProvider>(ListLevelFormatData[] lvl, DocumentModel value, External.Func<Int32, TFormatProvider> providerGetter)
            where TFormatProvider : IFormatProvider<CharacterFormatData>, IFormatProvider<ParagraphFormatData> {
            for (var i = 0; i < lvl.Length; i++) {
                var data = lvl[i];
                if (data == null) {
                    continue;
                }

                // A provider is made per index, so each level's formats resolve against their own
                // level.
                var provider = providerGetter(i);
                data.SetCharacterFormatDocument(value, provider);
                data.SetParagraphFormatDocument(value, provider);
            }
        }

        internal override Style CreateCloneInstance() {
            return new ListStyle(this);
        }

        internal override bool StructurallyEquals(Style other) {
            var source = other as ListStyle;
            // Levels are compared with their default equality and the base style by reference. The
            // identifier and list type are not compared.
            return source != null && this.lvl.SequenceEqual(source.lvl) && this.code == source.code && this.baseStyle == source.baseStyle && this.name == source.name;
        }

        /// <summary>
        /// An index outside 0..8 throws IndexOutOfRangeException. For example, if slot 3 is null
        /// here and set in the base, the base's level 3 is returned. The result is never stored in
        /// lvl, so the slot stays null.
        /// </summary>
        internal ListLevelFormatData GetFrozenLvl(Int32 index) {
            if (this.lvl[index] == null) {
                if (this.baseStyle == null) {
                    // ルートで、lvl がヌルだった場合、デフォルトリストを構築して返す。
                    var list = DefaultValues.CreateDefaultListStyle(this.listType.Value);
                    return list.lvl[index];
                }

                // 継承元の lvl を現在の lvl と同一視させる。
                return this.baseStyle.GetFrozenLvl(index);
            }

            return this.lvl[index];
        }

        internal ListLevelFormatProvider this[Int32 index] {
            get {
                return this.CreateLevelProvider(index);
            }
        }

        /// <summary>
        /// The explicit interface member forwards to the internal indexer.
        /// </summary>
        IListLevelFormatProvider IListLevelFormatCollectionProvider.this[Int32 index] {
            get {
                return this[index];
            }
        }

        private ListLevelFormatProvider CreateLevelProvider(Int32 i) {
            // The provider holds only the style and index, so making one per call is cheap and
            // always sees current data.
            return new ListLevelFormatProvider(this, i);
        }

        internal sealed class ListLevelFormatProvider : IListLevelFormatProvider, IFormatProvider<ListLevelFormatData>, IFormatProvider<ParagraphFormatData>, IFormatProvider<CharacterFormatData> {
            private readonly ListStyle style;
            private readonly Int32 index;

            public ListLevelFormatProvider(ListStyle style, Int32 index) {
                this.style = style;
                this.index = index;
            }

            /// <summary>
            /// The key is the style, so providers for different levels of one style share it.
            /// </summary>
            public Object Key {
                get {
                    return this.style;
                }
            }

            public Int32 Level {
                get {
                    return this.index;
                }
            }

            public Int32? Start {
                get {
                    int? value = this.style.GetFrozenLvl(this.index).Start;
                    // With no effective start, the override is ignored and null is returned.
                    if (value == null) {
                        return value;
                    }

                    var overridden_ = this.StartOverride;
                    // A positive override wins. For example, start 1 with override 5 gives 5,
                    // while override 0 or null gives 1.
                    return overridden_ == null ? value : overridden_.Value > 0 ? overridden_ : value;
                }

                set {
                    if (value != null) {
                        // Negative starts are clamped, so -3 is stored as 0.
                        value = new int?(Math.Max(0, value.Value));
                    }

                    // An empty slot is first filled with a blank level so the write below has a
                    // target. The inherited values are not copied into it.
                    if (this.style.lvl[this.index] == null) {
                        this.Item = null;
                    }

                    this.style.lvl[this.index].Start = value;
                }
            }

            public Int32? StartOverride {
                get {
                    return this.style.GetFrozenLvl(this.index).StartOverride;
                }
            }

            public IFormatProvider<ParagraphFormatData> ParagraphFormatProvider {
                get {
                    if (this.style.document != null) {
                        // With a document, the level's frozen format data is returned. Without
                        // one, this provider resolves values through the level itself.
                        var data = this.style.GetFrozenLvl(this.index);
                        return data.GetFrozenParagraphFormatData(this.style.document);
                    }

                    return this;
                }
            }

            public IFormatProvider<CharacterFormatData> CharacterFormatProvider {
                get {
                    if (this.style.document != null) {
                        var data = this.style.GetFrozenLvl(this.index);
                        return data.GetFrozenCharacterFormatData(this.style.document);
                    }

                    return this;
                }
            }

            public Boolean TryResolve<U>(External.Func<ListLevelFormatData, U> resolverFunc, out U value) {
                var frozenData = this.style.GetFrozenLvl(this.index);
                // The resolver runs twice on success. A result that IsNullOrDefault reports is
                // treated as unresolved.
                if (!resolverFunc(frozenData).IsNullOrDefault()) {
                    value = resolverFunc(frozenData);
                    return true;
                }

                value = default(U);
                return false;
            }

            public ListLevelFormatData Item {
                get {
                    return this.style.GetFrozenLvl(this.index);
                }

                set {
                    if (value == null) {
                        // Assigning null stores a fresh level for the style's list type, marked as
                        // having child styles.
                        value = new ListLevelFormatData(this.style.ListType);
                        value.HasChildStyles = true;
                    }

                    // The object passed in is modified and stored as it is, not copied. Its level
                    // number and document bindings are made to match this slot.
                    value.Level = this.index;
                    value.SetParagraphFormatDocument(this.style.document, this);
                    value.SetCharacterFormatDocument(this.style.document, this);
                    this.style.lvl[this.index] = value;
                }
            }

            public FlyweightFactory<ListLevelFormatData> Factory {
                get {
                    // No flyweight factory is offered, so level data is not shared through one.
                    return null;
                }
            }

            /// <summary>
            ///   段落形式の解決。
            /// </summary>
            public Boolean TryResolve<U>(External.Func<ParagraphFormatData, U> resolverFunc, out U value) {
                ParagraphFormatData format;
                // Resolution goes in two steps. First the level's paragraph format is taken, then
                // the resolver is applied to it. A null or default result at either step fails.
                if (this.TryResolve((ListLevelFormatData data) => data.ParagraphFormat, out format) && !resolverFunc(format).IsNullOrDefault()) {
                    value = resolverFunc(format);
                    return true;
                }

                value = default(U);
                return false;
            }

            ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item {
                get {
                    return this.Item.ParagraphFormat;
                }

                set {
                    // As with Start, an empty slot gets a blank level before its paragraph format
                    // is replaced.
                    if (this.style.lvl[this.index] == null) {
                        this.Item = null;
                    }

                    this.style.lvl[this.index].ParagraphFormat = value;
                }
            }

            FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory {
                get {
                    return null;
                }
            }

            /// <summary>
            /// 文字書式の解決。
            /// </summary>
            public Boolean TryResolve<U>(External.Func<CharacterFormatData, U> resolverFunc, out U value) {
                CharacterFormatData format;
                // This mirrors the paragraph case, using the level's character format.
                if (this.TryResolve((ListLevelFormatData data) => data.CharacterFormat, out format) && !resolverFunc(format).IsNullOrDefault()) {
                    value = resolverFunc(format);
                    return true;
                }

                value = default(U);
                return false;
            }

            CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item {
                get {
                    return this.Item.CharacterFormat;
                }

                set {
                    // An empty slot gets a blank level before its character format is replaced, so
                    // inherited character settings are not carried over.
                    if (this.style.lvl[this.index] == null) {
                        this.Item = null;
                    }

                    this.style.lvl[this.index].CharacterFormat = value;
                }
            }

            FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory {
                get {
                    return null;
                }
            }
        }
    }
}
