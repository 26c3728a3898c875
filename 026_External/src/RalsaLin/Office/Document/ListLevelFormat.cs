using RalsaLin.Office.Document.StyleImplementation;
using System;

namespace RalsaLin.Office.Document
{
    /// <summary>Contains direct formatting for layout and text.</summary>
    public sealed class ListLevelFormat : Format
    {
        internal readonly IListLevelFormatProvider provider;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private ParagraphFormat paragraphFormat;

        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private CharacterFormat characterFormat;

        /// <summary>
        /// Shared delegates for getters that need no captured state, so a property read does not
        /// allocate a new delegate each time. Getters written as inline lambdas below behave the
        /// same way.
        /// </summary>
        static readonly External.Func<ListLevelFormatData, NumberStyle?> getNumberStyleFunction = data => data.NumberStyle;
        static readonly External.Func<ListLevelFormatData, string> getNumberStyleFormatFunction = data => data.NumberStyleFormat;
        static readonly External.Func<ListLevelFormatData, int?> getStartAtFunction = data => data.StartAt;
        static readonly External.Func<ListLevelFormatData, ParagraphStyle> getAssociatedParagraphStyleFunction = data => data.AssociatedParagraphStyle;
        static readonly External.Func<ListLevelFormatData, bool?> getIsLegalFunction = data => data.IsLegal;
        static readonly External.Func<ListLevelFormatData, ListTrailingCharacter?> getTrailingCharacterFunction = data => data.TrailingCharacter;
        static readonly External.Func<ListLevelFormatData, string> getNumberFormatFunction = data => data.NumberFormat;
        /// <summary>
        /// Wrapped as bool? so it fits the same nullable fallback pattern as the other getters; the
        /// comparison itself always gives true or false.
        /// </summary>
        static readonly External.Func<ListLevelFormatData, bool?> getNumberFormatIsNullFunction = data => data.NumberFormat == null;
        static readonly External.Func<ListLevelFormatData, Picture> getBulletPictureFunction = data => data.BulletPicture;
        static readonly External.Func<ListLevelFormatData, HorizontalAlignment?> getAlignmentFunction = data => data.Alignment;

        internal ListLevelFormat(IListLevelFormatProvider provider)
        {
            this.provider = provider;
        }

        /// <summary>Get the level of the list.</summary>
        /// <value>The level of the list.</value>
        public int Level => provider.Level;

        /// <summary>Get or set number which the list level will begin numbering with.</summary>
        /// <value>The start number. Default is 1.</value>
        public int StartAt
        {
            // Stored data holds StartAt as nullable; when it is unset the public value falls back
            // to 1, so unset and an explicit 1 read the same here.
            get => ResolveValue(data => data.StartAt) ?? 1;
            set => SetProperty(data => data.StartAt = value);
        }

        /// <summary>
        /// Unlike StartAt, this keeps null when nothing is stored, so callers can tell an explicit
        /// start value from the default of 1.
        /// </summary>
        internal int? StartOverride => ResolveValue(data => data.StartAt);

        /// <summary>Get or set the numbering style of the list level.</summary>
        /// <value>The number style of the list level.</value>
        public NumberStyle NumberStyle
        {
            // Unset values fall back to the enum's zero value, as do the other enum, bool, int and
            // double getters below.
            get => ResolveValue(getNumberStyleFunction) ?? default(NumberStyle);
            set => SetProperty(data => data.NumberStyle = value);
        }

        internal string NumberStyleFormat => ResolveValue(getNumberStyleFormatFunction);

        /// <summary>List level which prevents restart of numbering for this level.</summary>
        /// <value>List level, which restart level behaviour is overridden.</value>
        public int RestartAfterLevel
        {
            get => ResolveValue(data => data.RestartAfterLevel) ?? default(int);
            set => SetProperty(data => data.RestartAfterLevel = value);
        }

        /// <summary>Get or set the paragraph style that is associated with the multilevel list level.</summary>
        /// <value>The paragraph style which is associated with the multilevel list level.</value>
        public ParagraphStyle AssociatedParagraphStyle
        {
            get => ResolveValue(getAssociatedParagraphStyleFunction);
            set => SetProperty(data => data.AssociatedParagraphStyle = value);
        }

        /// <summary>True if the list level is legal, otherwise false.</summary>
        /// <value>A value indicates whether to apply arabic numbering in the appropriate multilevel list format level.</value>
        public bool IsLegal
        {
            get => ResolveValue(getIsLegalFunction) ?? default(bool);
            set => SetProperty(data => data.IsLegal = value);
        }

        /// <summary>Get or set the paragraph-ending character that will follow the number or bullet of this list level.</summary>
        /// <value>The character that ends the paragraph for the multilevel list.</value>
        public ListTrailingCharacter TrailingCharacter
        {
            get => ResolveValue(getTrailingCharacterFunction) ?? default(ListTrailingCharacter);
            set => SetProperty(data => data.TrailingCharacter = value);
        }

        /// <summary>Get or set a string that represents the particular multilevel list numbering format to be applied and also specifies where on the list number the actual number is to be placed.</summary>
        /// <value>A string that represents the multilevel list numbering format to be applied and also specifies where the actual list number is to be placed. <see langword="null"/> if <see cref="NumberStyle"/> equals <see cref="Document.NumberStyle.Bullet"/> and <see cref="BulletPicture"/> is not empty.</value>
        public string NumberFormat
        {
            get => ResolveValue(getNumberFormatFunction);
            set => SetProperty(data => data.NumberFormat = value);
        }

        /// <summary>
        /// Reports whether the stored format string is null. Under the NumberFormat documentation
        /// this is the case for a bullet level that has a picture, as opposed to an empty string.
        /// </summary>
        internal bool NumberFormatIsNull => ResolveValue(getNumberFormatIsNullFunction) ?? default(bool);

        /// <summary>Get or set the Picture Bullet for the bulleted list of the multilevel list level.</summary>
        public Picture BulletPicture
        {
            get => ResolveValue(getBulletPictureFunction);
            set => SetProperty(data => data.BulletPicture = value);
        }

        /// <summary>Get or set the alignment of the number in relation to the number position for the multilevel list level.</summary>
        /// <value>The alignment of the number in the multilevel list level.</value>
        public HorizontalAlignment Alignment
        {
            get => ResolveValue(getAlignmentFunction) ?? default(HorizontalAlignment);
            set => SetProperty(data => data.Alignment = value);
        }

        /// <summary>Gets the paragraph format</summary>
        public ParagraphFormat ParagraphFormat => paragraphFormat ?? (paragraphFormat = new Internal.ParagraphFormat(provider.ParagraphFormatProvider.Internal));

        /// <summary>Gets or set the character format.</summary>
        public CharacterFormat CharacterFormat
        {
            get => characterFormat ?? (characterFormat = new Internal.CharacterFormat(provider.CharacterFormatProvider.Internal));
            // Copies the values into the existing character format instead of replacing the
            // instance, so a reference obtained earlier from the getter stays valid. The getter
            // runs first and creates the instance if needed.
            set => CharacterFormat.CopyValuesFrom(value);
        }

        /// <summary>Gets or sets the number position of the paragraphs </summary>
        public double NumberPosition
        {
            // Number and text positions live in the nested paragraph format data; ClearFormatting
            // sets that nested object, so after a clear these reads find a ParagraphFormatData to
            // read from.
            get => ResolveValue(data => data.ParagraphFormat.NumberPosition) ?? default(double);
            set => SetProperty(data => data.ParagraphFormat.NumberPosition = value);
        }

        /// <summary>Gets or sets the text position of the paragraphs </summary>
        public double TextPosition
        {
            get => ResolveValue(data => data.ParagraphFormat.TextPosition) ?? default(double);
            set => SetProperty(data => data.ParagraphFormat.TextPosition = value);
        }

        /// <summary>Resets the formatting properties.</summary>
        public override void ClearFormatting()
        {
            // A fresh data object with every value unset, so each getter falls back to its default
            // afterwards. It is stored with SetData rather than AddData, unlike the property
            // setters.
            ListLevelFormatData defaultData = new ListLevelFormatData();
            // The nested paragraph data is set explicitly because NumberPosition and TextPosition
            // dereference it without a null check.
            defaultData.ParagraphFormat = new ParagraphFormatData();
            provider.SetData(defaultData);
        }

        /// <summary>Determines whether the specified <see cref="Object">Object</see> is equal to the current <see cref="Object">Object</see>.</summary>
        /// <param name="obj">The <see cref="Object">Object</see> to compare with the current <see cref="Object">Object</see>.</param>
        /// <returns>true if the specified <see cref="Object">Object</see> is equal to the current <see cref="Object">Object</see>; otherwise, false.</returns>
        public override bool Equals(object obj)
        {
            // Any object that is not a ListLevelFormat becomes null here and so compares as not
            // equal.
            return Equals(obj as ListLevelFormat);
        }

        /// <summary>Determines whether the specified <see cref="ListLevelFormat">ListLevelFormat</see> is equal to the current <see cref="ListLevelFormat">ListLevelFormat</see>.</summary>
        /// <param name="other">The <see cref="ListLevelFormat">ListLevelFormat</see> to compare with the current <see cref="ListLevelFormat">ListLevelFormat</see>.</param>
        /// <returns>true if the specified <see cref="ListLevelFormat">ListLevelFormat</see> is equal to the current <see cref="ListLevelFormat">ListLevelFormat</see>; otherwise, false.</returns>
        internal bool Equals(ListLevelFormat other)
        {
            // Equality compares the stored level data, not object identity; two wrappers over
            // equal data are equal.
            if (object.ReferenceEquals(other, null))
                return false;
            return ListLevelFormatData.AreEqual(provider.GetData(), other.provider.GetData());
        }

        /// <summary>Serves as a hash function for a particular type.</summary>
        /// <returns>A hash code for the current <see cref="Object">Object</see>.</returns>
        public override int GetHashCode()
        {
            // Hashes the same data that Equals compares, so equal instances give equal hashes. The
            // result can change after any setter runs.
            return ListLevelFormatData.GetHashCode(provider.GetData());
        }

        /// <summary>Determines whether the values of two specified <see cref="ListLevelFormat">ListLevelFormat</see> are equal!</summary>
        /// <param name="first">The first value to compare.</param>
        /// <param name="second">The second value to compare.</param>
        /// <returns>true if the first value is equal to the second value; otherwise, false.</returns>
        public static bool operator ==(ListLevelFormat first, ListLevelFormat second)
        {
            // Handles a null left side so that null == null is true and null == instance is false,
            // without a NullReferenceException.
            if (object.ReferenceEquals(first, null))
                return object.ReferenceEquals(second, null);
            return first.Equals(second);
        }

        /// <summary>Determines whether the values of two specified <see cref="ListLevelFormat">ListLevelFormat</see> are not equal!</summary>
        /// <param name="first">The first value to compare.</param>
        /// <param name="second">The second value to compare.</param>
        /// <returns>true if the first value is not equal to the second value; otherwise, false.</returns>
        public static bool operator !=(ListLevelFormat first, ListLevelFormat second)
        {
            return !(first == second);
        }

        /// <summary>
        /// Every getter reads the provider's current data at call time; nothing is cached here, so
        /// a value set through SetProperty is seen by the next read only if GetData returns what
        /// AddData stored.
        /// </summary>
        T ResolveValue<T>(External.Func<ListLevelFormatData, T> resolverFunc)
        {
            ListLevelFormatData data = provider.GetData();
            return resolverFunc(data);
        }

        /// <summary>
        /// Every setter goes through here: read current data, copy it, apply one change, hand the
        /// copy back. Two setters in a row each make their own copy, so the second one starts from
        /// the copy the first one stored.
        /// </summary>
        void SetProperty(Action<ListLevelFormatData> action)
        {
            ListLevelFormatData data = provider.GetData();
            // Clone before changing so the stored data is never changed in place; the provider
            // receives a new copy through AddData, and anyone else holding the old data still sees
            // the old values.
            data = (ListLevelFormatData)data.Clone();
            action(data);
            provider.AddData(data);
        }

        protected override DocumentModel DocumentCore => provider.DocumentModel;
    }
}
