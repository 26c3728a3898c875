/*
 * Models the data behind legacy form fields (text boxes, check boxes and drop-down lists) and
 * gathers it from a content range. FormFieldDataCollection walks the document's elements once, at
 * construction, and keeps the FormData of each form field found between the range's start and end
 * parents. It offers lookup by name and a bulk Reset. FormFieldData holds the settings common to
 * all three kinds and routes value, default value, reset, cloning and the has-data test through
 * abstract or virtual members that each sealed subclass overrides. Text fields keep no value of
 * their own: they read and write the text in the owning Field's result inlines and parse it by
 * text type.
 */
using RalsaLin.Office.Collections;
using RalsaLin.Office.Document.StyleImplementation;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// A snapshot: the list is filled once in the constructor, so fields added to or removed from
    /// the document later are not reflected. The private Count is what the debugger display string
    /// above reads.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView))]
    public sealed class FormFieldDataCollection : IEnumerable<FormFieldData>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly DocumentModel document;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly List<FormFieldData> items = new List<FormFieldData>();

        /// <summary>
        /// Takes the document from the start position's parent element, so the Shading setting
        /// below writes to that document.
        /// </summary>
        internal FormFieldDataCollection(ContentRange range)
        {
            document = range.Start.Parent.Document;
            items.AddRange(GetFormFieldsInRange(range));
        }

        /// <summary>
        /// Lazy iterator over the document's descendant elements, filtered to the types of the
        /// start and end parents plus fields. Elements are skipped until the start parent is met,
        /// and the loop stops at the end parent, so only elements enumerated between the two count.
        /// The start and end parents themselves are never yielded. When the start parent is the
        /// document itself there is nothing to wait for, so collection begins at once.
        /// </summary>
        static IEnumerable<FormFieldData> GetFormFieldsInRange(ContentRange range)
        {
            bool startElementFound = range.Start.Parent.ElementType == ElementType.Document;
            foreach (Element element in range.Start.Parent.Document.GetChildElements(true, new ElementType[]
            {
                range.Start.Parent.ElementType,
                range.End.Parent.ElementType,
                ElementType.Field,
            }))
            {
                if (element == range.Start.Parent)
                {
                    startElementFound = true;
                    continue;
                }

                if (element == range.End.Parent) break;
                // Fields seen before the start parent are skipped. So are elements that were
                // enumerated only because they share the start or end parent's type.
                if (!startElementFound || element.ElementType != ElementType.Field) continue;

                Field field = (Field)element;
                // Only form fields contribute their FormData; any other field is passed over.
                if (!field.IsFormField) continue;

                yield return field.FormData;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation(Feature = "renaming")]
        int Count
        {
            get { return items.Count; }
        }

        /// <summary>
        /// Reads and writes the document-wide setting, not a per-collection value, so every
        /// collection from the same document sees the change.
        /// </summary>
        public bool Shading
        {
            get { return document.Settings.FormFieldShading; }
            set { document.Settings.FormFieldShading = value; }
        }

        /// <summary>
        /// Returns the first field whose Name equals name by ordinal comparison, or null when none
        /// match.
        /// </summary>
        public FormFieldData this[string name]
        {
            get { return items.Find(formData => formData.Name == name); }
        }

        /// <summary>
        /// Names can repeat; this returns all matches in collection order, or an empty sequence,
        /// where the indexer returns only the first.
        /// </summary>
        public IEnumerable<FormFieldData> Get(string name)
        {
            return items.FindAll(formData => formData.Name == name);
        }

        /// <summary>
        /// Calls each field's Reset, which dispatches to the subclass ResetCore; what gets cleared
        /// differs per kind.
        /// </summary>
        public void Reset()
        {
            foreach (FormFieldData formData in this)
                formData.Reset();
        }

        #region IEnumerable<FormFieldData> interface implementation
        public IEnumerator<FormFieldData> GetEnumerator()
        {
            return items.GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }
        #endregion
    }

    /// <summary>
    /// Base for the three form field kinds. Each subclass hides Value and ValueOrDefault with typed
    /// versions. Through a FormFieldData reference the object versions below are used, and they
    /// reach the same data via ValueCore and DefaultValueCore.
    /// </summary>
    public abstract class FormFieldData
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract FieldType FieldType { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract string DebuggerDisplay { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract object ValueCore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract object DefaultValueCore { get; }

        /// <summary>
        /// Set by Create. Copy does not copy it, so clones start without a Field.
        /// </summary>
        public Field Field { get; internal set; }
        public string Name { get; set; }
        public bool Enabled { get; set; }
        public bool CalculateOnExit { get; set; }
        public string EntryMacro { get; set; }
        public string ExitMacro { get; set; }
        public string HelpText { get; set; }
        public bool IsHelpTextAutoEntry { get; set; }
        public string StatusText { get; set; }
        public bool IsStatusTextAutoEntry { get; set; }

        /// <summary>
        /// Enabled starts true, which HasDataCore treats as the default; only a disabled field
        /// counts as data.
        /// </summary>
        internal FormFieldData()
        {
            Enabled = true;
        }

        public object Value
        {
            get { return ValueCore; }
        }

        /// <summary>
        /// Falls back to the default only when ValueCore is null, so an explicit check box value of
        /// false is kept rather than replaced by the default.
        /// </summary>
        public object ValueOrDefault
        {
            get { return ValueCore ?? DefaultValueCore; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasData
        {
            get { return HasDataCore; }
        }

        /// <summary>
        /// True when any common property differs from its initial value; subclasses OR in their own
        /// properties. Callers reach it through the internal HasData.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected virtual bool HasDataCore
        {
            get
            {
                return
                    !string.IsNullOrEmpty(Name) ||
                    !Enabled ||
                    CalculateOnExit ||
                    !string.IsNullOrEmpty(EntryMacro) ||
                    !string.IsNullOrEmpty(ExitMacro) ||
                    !string.IsNullOrEmpty(HelpText) ||
                    !string.IsNullOrEmpty(StatusText);
            }
        }

        /// <summary>
        /// Maps the field's type to the matching data object; any non-form field type gives null,
        /// in line with IsFormField below.
        /// </summary>
        internal static FormFieldData Create(Field field)
        {
            switch (field.FieldType)
            {
            case FieldType.FormText: return new FormTextData { Field = field };
            case FieldType.FormCheckBox: return new FormCheckBoxData { Field = field };
            case FieldType.FormDropDown: return new FormDropDownData { Field = field };
            default: return null;
            }
        }

        internal static bool IsFormField(FieldType fieldType)
        {
            return fieldType == FieldType.FormCheckBox || fieldType == FieldType.FormDropDown || fieldType == FieldType.FormText;
        }

        /// <summary>
        /// CreateInstance makes an empty object of the concrete type, and the virtual Copy fills
        /// it, base settings first. Field is not copied, so the clone has none until one is
        /// assigned; for a text field Value then reads null.
        /// </summary>
        internal FormFieldData Clone()
        {
            FormFieldData clone = CreateInstance();
            clone.Copy(this);
            return clone;
        }

        public void Reset()
        {
            ResetCore();
        }

        protected abstract void ResetCore();

        protected abstract FormFieldData CreateInstance();

        /// <summary>
        /// A null source leaves this object unchanged. Subclass overrides call this first and then
        /// copy their own members.
        /// </summary>
        protected virtual void Copy(FormFieldData source)
        {
            if (source == null) return;

            Name = source.Name;
            Enabled = source.Enabled;
            CalculateOnExit = source.CalculateOnExit;
            EntryMacro = source.EntryMacro;
            ExitMacro = source.ExitMacro;
            HelpText = source.HelpText;
            IsHelpTextAutoEntry = source.IsHelpTextAutoEntry;
            StatusText = source.StatusText;
            IsStatusTextAutoEntry = source.IsStatusTextAutoEntry;
        }

        /// <summary>
        /// Formats with the invariant culture as kind, quoted name and value, e.g. Check Box
        /// 'Agree' = True.
        /// </summary>
        public sealed override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "{0} '{1}' = {2}", DebuggerDisplay, Name, Value);
        }
    }

    /// <summary>
    /// Check box data. Value is a nullable bool where null means no explicit state, and
    /// ValueOrDefault then yields DefaultValue. A null Size means unset.
    /// </summary>
    public sealed class FormCheckBoxData : FormFieldData
    {
        public double? Size { get; set; }
        public bool DefaultValue { get; set; }
        public new bool? Value { get; set; }

        internal FormCheckBoxData()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override FieldType FieldType
        {
            get { return Document.FieldType.FormCheckBox; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get { return "Check Box"; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object ValueCore
        {
            get { return Value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object DefaultValueCore
        {
            get { return DefaultValue; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override bool HasDataCore
        {
            get
            {
                // By De Morgan this is true when base data exists, Size is set, DefaultValue is
                // true or Value is set.
                return !(!base.HasDataCore && !Size.HasValue && !DefaultValue && !Value.HasValue);
            }
        }

        public new bool ValueOrDefault
        {
            get { return Value ?? DefaultValue; }
        }

        /// <summary>
        /// Clearing Value makes ValueOrDefault fall back to DefaultValue.
        /// </summary>
        protected override void ResetCore()
        {
            Value = null;
        }

        protected override FormFieldData CreateInstance()
        {
            return new FormCheckBoxData();
        }

        /// <summary>
        /// source as FormCheckBoxData is null for another kind, and the private overload then
        /// returns at once. Its static type selects the private overload rather than this override,
        /// so there is no recursion.
        /// </summary>
        protected override void Copy(FormFieldData source)
        {
            base.Copy(source);
            Copy(source as FormCheckBoxData);
        }

        void Copy(FormCheckBoxData source)
        {
            if (source == null) return;

            Size = source.Size;
            DefaultValue = source.DefaultValue;
            Value = source.Value;
        }
    }

    /// <summary>
    /// Drop-down data. The selection and the default are indexes into Items and are turned into
    /// strings only when read; an index outside Items reads as null.
    /// </summary>
    public sealed class FormDropDownData : FormFieldData
    {
        public int DefaultItemIndex { get; set; }
        public int? SelectedItemIndex { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly List<string> items = new List<string>();

        internal FormDropDownData()
        {
        }

        /// <summary>
        /// Returns the live list, so callers edit the items in place. The two indexes are not
        /// adjusted when items are inserted or removed.
        /// </summary>
        public IList<string> Items
        {
            get { return items; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override FieldType FieldType
        {
            get { return Document.FieldType.FormDropDown; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get { return "Drop-Down"; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object ValueCore
        {
            get { return Value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object DefaultValueCore
        {
            get { return DefaultValue; }
        }

        public new string Value
        {
            // E.g. with Items {"A","B"}, SelectedItemIndex 1 gives "B", while 2, -1 or null give
            // null.
            get { return SelectedItemIndex == null || SelectedItemIndex < 0 || SelectedItemIndex >= Items.Count ? null : Items[(int)SelectedItemIndex]; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string DefaultValue
        {
            // With DefaultItemIndex 0 and empty Items this is null, so ValueOrDefault is null too.
            get { return DefaultItemIndex < 0 || DefaultItemIndex >= Items.Count ? null : Items[DefaultItemIndex]; }
        }

        public new string ValueOrDefault
        {
            get { return Value ?? DefaultValue; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override bool HasDataCore
        {
            get
            {
                // True when base data exists, Items is non-empty, DefaultItemIndex is not 0 or a
                // selection is set.
                return !(!base.HasDataCore && Items.Count <= 0 && DefaultItemIndex == 0 && !SelectedItemIndex.HasValue);
            }
        }

        /// <summary>
        /// Clears only the selection; Items and DefaultItemIndex are kept.
        /// </summary>
        protected override void ResetCore()
        {
            SelectedItemIndex = null;
        }

        protected override FormFieldData CreateInstance()
        {
            return new FormDropDownData();
        }

        protected override void Copy(FormFieldData source)
        {
            base.Copy(source);
            Copy(source as FormDropDownData);
        }

        /// <summary>
        /// Appends the source items rather than replacing them. That gives an exact copy only on an
        /// empty target, such as the fresh one Clone makes.
        /// </summary>
        void Copy(FormDropDownData source)
        {
            if (source == null) return;

            items.AddRange(source.items);
            DefaultItemIndex = source.DefaultItemIndex;
            SelectedItemIndex = source.SelectedItemIndex;
        }
    }

    /// <summary>
    /// Text form field data. Unlike the other kinds, its value lives in the owning Field's result
    /// text, so Value needs an attached Field, and reads parse that text according to the effective
    /// text type.
    /// </summary>
    public sealed class FormTextData : FormFieldData
    {
        public FormTextType TextType { get; set; }
        public string DefaultValue { get; set; }
        public string ValueFormat { get; set; }
        public int MaximumLength { get; set; }

        /// <summary>
        /// int.MaxValue is the unset length, and HasDataCore compares against it.
        /// </summary>
        internal FormTextData()
        {
            MaximumLength = int.MaxValue;
        }

        public new object Value
        {
            get { return base.Value; }
            // Without a Field the assignment is ignored, and null clears the result. An
            // IFormattable such as a double or DateTime is formatted with ValueFormat and the
            // field's language; anything else uses ToString. The text is then loaded into the
            // result content.
            set
            {
                if (Field == null)
                    return;

                if (value == null)
                {
                    Field.ResultInlines.Clear();
                    return;
                }

                IFormattable formattable = value as IFormattable;
                if (formattable != null)
                    Field.ResultInlines.Content.LoadText(formattable.ToString(ValueFormat, Field.CharacterFormat.Language));
                else
                    Field.ResultInlines.Content.LoadText(value.ToString());
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override FieldType FieldType
        {
            get { return Document.FieldType.FormText; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get { return "Text"; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object ValueCore
        {
            get
            {
                if (Field == null)
                    return null;

                // Blank text, or text equal to DefaultValue, reads as null, so ValueOrDefault
                // falls back to the parsed default. Otherwise "42" with type Number gives the
                // double 42, while "abc" fails to parse and comes back as the string.
                string content = Field.ResultInlines.Content.ToString();
                return content == null || string.IsNullOrEmpty(content.Trim()) || content == DefaultValue ?
                    null : TryParse(content, GetEffectiveTextType(), Field.CharacterFormat.Language);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object DefaultValueCore
        {
            // Parses DefaultValue by the same rules; with no Field, no format provider is passed.
            // A null DefaultValue fails to parse and comes back as null.
            get { return TryParse(DefaultValue, GetEffectiveTextType(), Field == null ? null : Field.CharacterFormat.Language); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override bool HasDataCore
        {
            get
            {
                // True when base data exists or any text-specific setting differs from its initial
                // value: type Regular, null or empty default and format, and the int.MaxValue
                // length.
                return base.HasDataCore ||
                    TextType != FormTextType.Regular ||
                    !string.IsNullOrEmpty(DefaultValue) ||
                    !string.IsNullOrEmpty(ValueFormat) ||
                    MaximumLength != int.MaxValue;
            }
        }

        protected override void ResetCore()
        {
            // Only Regular, Number and Date fields are rewritten; other types keep their result
            // text. The result becomes DefaultValue or, when that is null, five en spaces
            // (U+2002).
            if (Field != null && (TextType == FormTextType.Regular || TextType == FormTextType.Number || TextType == FormTextType.Date))
            {
                Field.ResultInlines.Clear();
                Field.ResultInlines.Add(new Run(Field.Document, DefaultValue ?? new string('\u2002', 5)));
            }
        }

        protected override FormFieldData CreateInstance()
        {
            return new FormTextData();
        }

        protected override void Copy(FormFieldData source)
        {
            base.Copy(source);
            Copy(source as FormTextData);
        }

        void Copy(FormTextData source)
        {
            if (source == null) return;

            TextType = source.TextType;
            DefaultValue = source.DefaultValue;
            ValueFormat = source.ValueFormat;
            MaximumLength = source.MaximumLength;
        }

        /// <summary>
        /// A Date or CurrentDate field whose instruction is exactly one nested field takes its type
        /// from that field. A nested Date field gives CurrentDate, and a nested Time field gives
        /// CurrentTime, so its text parses to a time of day. Every other case, including other
        /// nested field types, keeps TextType.
        /// </summary>
        FormTextType GetEffectiveTextType()
        {
            FormTextType valueType = TextType;
            if ((valueType == FormTextType.Date || valueType == FormTextType.CurrentDate)
                && Field != null && Field.InstructionInlines.Count == 1 && Field.InstructionInlines[0].ElementType == ElementType.Field)
            {
                switch (Field.InstructionInlines.Cast<Field>(0).FieldType)
                {
                case FieldType.Date: return FormTextType.CurrentDate;
                case FieldType.Time: return FormTextType.CurrentTime;
                }
            }

            return TextType;
        }

        /// <summary>
        /// Returns a double for Number and Calculation, a DateTime for Date and CurrentDate, and a
        /// TimeSpan for CurrentTime; e.g. "14:30" as CurrentTime gives 14:30:00. Failed parses and
        /// all other types return the input string unchanged.
        /// </summary>
        static object TryParse(string value, FormTextType valueType, IFormatProvider provider)
        {
            switch (valueType)
            {
            case FormTextType.Number:
            case FormTextType.Calculation:
                {
                    double number;
                    // NumberStyles.Any accepts signs, group separators, currency symbols and
                    // exponents as the provider defines them.
                    if (double.TryParse(value, NumberStyles.Any, provider, out number))
                        return number;

                    break;
                }

            case FormTextType.Date:
            case FormTextType.CurrentDate:
            case FormTextType.CurrentTime:
                {
                    DateTime date;
                    // Whitespace anywhere is tolerated, and a value without zone information is
                    // taken as local time.
                    if (DateTime.TryParse(value, provider,
                        DateTimeStyles.AllowLeadingWhite | DateTimeStyles.AllowTrailingWhite | DateTimeStyles.AllowInnerWhite | DateTimeStyles.AssumeLocal, out date))
                    {
                        return valueType == FormTextType.CurrentTime ? (object)date.TimeOfDay : date;
                    }

                    break;
                }
            }

            return value;
        }
    }
}
