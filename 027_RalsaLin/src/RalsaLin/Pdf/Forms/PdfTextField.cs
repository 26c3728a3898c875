/*
 * Exposes a form text field: its string value and default value, its behaviour flags, and its
 * character limit, all stored in the field dictionary. Values are written as PDF strings and read
 * back from a string, a decoded stream or any other object. Changing the value or a
 * layout-affecting flag makes the field refresh its appearance. The single MaxLen entry serves as
 * either a plain length limit or a comb cell count, depending on the Comb flag. A static
 * constructor registers a factory so that dictionaries can be wrapped as text fields.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Binary;
using RalsaLin.Drawing;
using RalsaLin.IO;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Graphics;
using RalsaLin.Pdf.Objects;


namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfTextField : PdfVariableTextField
    {

        /// <summary>
        /// Runs the base setup with the bounds first, then marks the object type as text.
        /// </summary>
        private protected override void Initialize(PdfRectangle bounds)
        {
            base.Initialize(bounds);
            FieldObjectType = PdfFieldObjectType.Text;
        }

        public override PdfFieldType FieldType => PdfFieldType.Text;
        private protected override object ValueCore
        {
            get => Value;
            set => Value = (string)value;
        }
        public string Value
        {
            // The stored object is decoded through FromValue, so a value held as a stream still
            // reads as a string.
            get => FromValue((PdfBasicObject)base.ValueCore);
            set
            {
                // Comparing against the current decoded string skips the write and the appearance
                // rebuild when the same text is assigned again.
                if (value != Value)
                {
                    base.ValueCore = PdfString.CreateOrNull(value);
                    UpdateAppearanceText();
                }
            }
        }
        private protected override object DefaultValueCore
        {
            get => base.DefaultValueCore;
            set => base.DefaultValueCore = value;
        }
        internal string DefaultValue
        {
            get => FromValue((PdfBasicObject)base.DefaultValueCore);
            set
            {
                if (value != DefaultValue)
                {
                    base.DefaultValueCore = PdfString.CreateOrNull(value);
                    // The appearance is rebuilt only while Value is null; if a value is present,
                    // changing the default leaves the appearance as it is.
                    if (Value == null)
                    {
                        UpdateAppearanceText();
                    }
                }
            }
        }

        public bool Required
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Required);
            set => FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Required, value);
        }

        internal override string Text
        {
            get => Value;
            // Unlike Value, this writes the entry without comparing it to the current text and
            // without calling UpdateAppearanceText.
            set => base.ValueCore = PdfString.CreateOrNull(value);
        }

        /// <summary>
        /// Converts a stored value to text: a PdfString via ToString, a stream by reading its
        /// decoded bytes into a literal PdfString, null as null, and any other object via its own
        /// ToString.
        /// </summary>
        private static string FromValue(PdfBasicObject value)
        {
            switch (value)
            {
                case PdfString pdfString:
                    return pdfString.ToString();
                case PdfStream pdfStream:
                    string result;
                    using (var stream = pdfStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        // AsMemory(true).ToArray() copies the decoded bytes so the string is built
                        // before the using block disposes the stream.
                        result = PdfString.Create(PdfStringForm.Literal, new ByteArraySegment(stream.AsMemory(true).ToArray())).ToString();
                    }
                    return result;
                case null:
                    return null;
                default:
                    return value.ToString();
            }
        }

        public bool UsedForFileSelection
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.FileSelect);
            // Only this flag changes and no appearance refresh is raised, unlike the layout flags
            // below.
            set
            {
                if (UsedForFileSelection != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.FileSelect, value);
                }
            }
        }
        public bool Password
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Password);
            set
            {
                if (Password != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Password, value);
                    Appearance.OnChanged();
                }
            }
        }
        public bool CheckSpelling
        {
            // Stored as the inverse flag: a cleared DoNotSpellCheck bit reads as true.
            get => !PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.DoNotSpellCheck);
            set
            {
                if (CheckSpelling != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.DoNotSpellCheck, !value);
                }
            }
        }
        public bool MultiLine
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Multiline);
            set
            {
                if (MultiLine != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Multiline, value);
                    Appearance.OnChanged();
                }
            }
        }
        public bool ScrollLongText
        {
            // Also inverted: setting it to false sets DoNotScroll, and the appearance is then
            // marked changed.
            get => !PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.DoNotScroll);
            set
            {
                if (ScrollLongText != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.DoNotScroll, !value);
                    Appearance.OnChanged();
                }
            }
        }
        public bool AllowRichTextFormat
        {
            get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.RadiosInUnison);
            set
            {
                if (AllowRichTextFormat != value)
                {
                    FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.RadiosInUnison, value);
                    Appearance.OnChanged();
                }
            }
        }

        /// <summary>
        /// LimitOfCharacters and CombOfCharacters share MaxLen, and the Comb flag decides which of
        /// them sees it. For example, with MaxLen 10 and Comb set, this property reads null and
        /// CombOfCharacters reads 10.
        /// </summary>
        public int? LimitOfCharacters
        {
            get
            {
                switch (PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Comb))
                {
                    case false:
                        return MaxLen;
                    default:
                        return null;
                }
            }
            set
            {
                if (LimitOfCharacters != value)
                {
                    // A non-null limit clears Comb before storing MaxLen. Setting 5 in the example
                    // above leaves MaxLen 5 with Comb cleared, so CombOfCharacters then reads
                    // null.
                    if (value != null)
                    {
                        FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Comb, false);
                        MaxLen = value;
                    }
                    else if (!PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Comb))
                    {
                        MaxLen = null;
                    }

                    Appearance.OnChanged();
                }
            }
        }
        public int? CombOfCharacters
        {
            get
            {
                switch (PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Comb))
                {
                    case false:
                        return null;
                    default:
                        return MaxLen;
                }
            }
            set
            {
                if (CombOfCharacters != value)
                {
                    // Only a non-null comb count is checked against MultiLine, Password and
                    // UsedForFileSelection, and the check comes before any flag is written, so a
                    // throw leaves the field unchanged.
                    if (value != null)
                    {
                        if (MultiLine || Password || UsedForFileSelection)
                        {
                            throw new InvalidOperationException("May be set only if the MultiLine, Password, and UsedForFileSelection properties are set to false.");
                        }

                        FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Comb, true);
                        MaxLen = value;
                    }
                    else if (PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Comb))
                    {
                        FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Comb, false);
                        MaxLen = null;
                    }
                    Appearance.OnChanged();
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MaxLenEntryInfo = new PdfDictionaryEntryInfo("MaxLen", PdfValueTypes.Number, 443, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        internal override int? MaxLen
        {
            get
            {
                PdfBasicObject @object = GetInheritableValue(MaxLenEntryInfo);
                // A found object that is not a PdfInteger makes this cast throw an
                // InvalidCastException; a missing entry gives null.
                return ((PdfInteger)@object)?.Value;
            }
            set
            {
                // A null limit writes null to the entry rather than a zero.
                FieldDictionary[MaxLenEntryInfo] = value.HasValue ? PdfInteger.Create(value.Value) : null;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected override IEnumerable<PdfDictionaryEntryInfo> InheritableEntryInfos
        {
            get
            {
                foreach (var info in base.InheritableEntryInfos)
                {
                    yield return info;
                }

                // MaxLen is appended after the base entries, so it joins the set of entries the
                // base treats as inheritable.
                yield return MaxLenEntryInfo;
            }
        }

        internal static PdfTextField Create(PdfRectangle bounds)
        {
            // Wraps a new empty dictionary, and Initialize fills it with the bounds and the text
            // object type.
            var field = new PdfTextField(PdfDictionary.Create());
            field.Initialize(bounds);
            return field;
        }

        internal PdfTextField(PdfDictionary dictionary) : base(dictionary)
        {
        }

        internal override PdfAnnotation CreateClone(PdfRectangle bounds)
        {
            return Create(bounds);
        }

        private void CloneMembersBeforeInsert(PdfTextField source)
        {
            // Copies the effective limit read through GetInheritableValue into this field's own
            // dictionary.
            MaxLen = source.MaxLen;
        }
        internal override void CloneMembersBeforeInsert(PdfField source)
        {
            base.CloneMembersBeforeInsert(source);
            // The cast throws if the source is not a PdfTextField; the base members are copied
            // before MaxLen.
            CloneMembersBeforeInsert((PdfTextField)source);
        }

        static PdfTextField()
        {
            // Registers a factory with PdfBasicCollection that wraps a dictionary as a
            // PdfTextField; it runs once, before the class is first used.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfTextField(dictionary)));
        }
    }
}
