/*
 * Holds the settings of a text form field: its input kind, default text, display format string and
 * maximum length. Only TextType validates its input, rejecting undefined enum values; the other
 * setters store what they are given. The object keeps no separately entered text, so the value and
 * the default value it reports to the base class are both the default text. Copy transfers all
 * four settings after the base class copies its own state.
 */
namespace RalsaLin.Office.Document
{
    using RalsaLin.Office.Document.Internal;
    using RalsaLin.Office.Document.Properties;
    using System;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Text;

    /// <summary>
    /// Represents a text form field.
    /// </summary>
    public sealed class FormTextData : FormFieldData
    {
        /// <summary>
        /// Checked against the enum's defined values by its setter; Copy assigns the field
        /// directly.
        /// </summary>
        private FormTextType textType;
        private string defaultValue;
        private string format;
        /// <summary>
        /// Stored as given, with no check against zero or negative values.
        /// </summary>
        private int maximumLength;

        internal FormTextData()
        {
        }
        #region FormFieldData

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal override FieldType FieldType
        {
            get
            {
                return FieldType.Text;
            }
        }

        #endregion

        public FormTextType TextType
        {
            get
            {
                return this.textType;
            }
            [DebuggerStepThrough]
            set
            {
                // Rejects a value cast from an integer that is not a defined FormTextType member.
                value.AssertDefined("value");

                this.textType =
                    value;
            }
        }

        public string DefaultValue
        {
            get
            {
                return this.defaultValue;
            }
            [DebuggerStepThrough]
            set
            {
                this.defaultValue =
                    value;
            }
        }

        public string ValueFormat
        {
            get
            {
                return this.format;
            }
            [DebuggerStepThrough]
            set
            {
                this.format =
                    value;
            }
        }

        public int MaximumLength
        {
            get
            {
                return this.maximumLength;
            }
            [DebuggerStepThrough]
            set
            {
                this.maximumLength =
                    value;
            }
        }

        #region IDebugView

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                var builder =
                    new StringBuilder();
                builder.AppendFormat("Name = {0}", this.Name);
                // Null strings format as empty in this output.
                if (this.HasData)
                {
                    builder.AppendFormat(", TextType = {0}", this.textType);
                    builder.AppendFormat(", DefaultValue = {0}", this.defaultValue);
                    builder.AppendFormat(", Format = {0}", this.format);
                    builder.AppendFormat(", MaximumLength = {0}", this.maximumLength);
                }
                return builder.ToString();
            }
        }

        #endregion

        #region FormFieldData

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object ValueCore
        {
            get
            {
                // With no entered-text field to read, the value reported to the base class is the
                // default text.
                return this.defaultValue;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override object DefaultValueCore
        {
            get
            {
                return this.DefaultValue;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override bool HasDataCore
        {
            get
            {
                return true;
            }
        }

        /// <summary>
        /// There is no entered value or selection to clear here, so resetting leaves all settings
        /// as they are.
        /// </summary>
        [DebuggerStepThrough]
        protected override void ResetCore()
        {
        }

        protected override FormFieldData CreateInstance()
        {
            return
                new FormTextData();
        }

        [DebuggerStepThrough]
        protected override void Copy(FormFieldData source)
        {
            base.Copy(source);

            // The cast throws InvalidCastException if source is a different kind of FormFieldData.
            this.Copy((FormTextData)source);
        }

        [DebuggerStepThrough]
        private void Copy(FormTextData source)
        {
            // Writes the fields directly, so TextType's defined-value check is not repeated.
            this.textType = source.textType;
            this.defaultValue = source.defaultValue;
            this.format = source.format;
            this.maximumLength = source.maximumLength;
        }

        [DebuggerStepThrough]
        private FormTextType GetEffectiveTextType()
        {
            switch (this.textType)
            {
                case FormTextType.Regular:
                case FormTextType.Number:
                case FormTextType.Date:
                case FormTextType.CurrentDate:
                case FormTextType.CurrentTime:
                case FormTextType.Calculated:
                    return
                        this.textType;
                default:
                    return
                        FormTextType.Regular;
            }
        }

        [SuppressMessage("Microsoft.Globalization", "CA1304:SpecifyCultureInfo", MessageId = "System.String.Format(System.String,System.Object)",
            Justification = "Culture MUST be unspecified because this is a internal implementation of this library.")]
        private static object TryParse(string value, FormTextType valueType, IFormatProvider provider)
        {
            switch (valueType)
            {
                case FormTextType.Regular:
                    return
                        value;
                case FormTextType.Number:
                    decimal number;
                    if (decimal.TryParse(value, NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint, provider, out number))
                    {
                        return
                            number;
                    }
                    else
                    {
                        return
                            string.Format(provider, "#NUM! Error: {0}", value);
                    }
                case FormTextType.Date:
                case FormTextType.CurrentDate:
                case FormTextType.CurrentTime:
                    DateTime dateTime;
                    if (DateTime.TryParse(value, provider, DateTimeStyles.AssumeLocal, out dateTime))
                    {
                        return
                            dateTime;
                    }
                    else
                    {
                        return
                            string.Format(provider, "#VALUE! Error: {0}", value);
                    }
                case FormTextType.Calculated:
                    throw new InvalidOperationException(ExceptionStrings.FieldIsReadOnly);
                default:
                    throw new NotSupportedException(); // Unreachable code
            }
        }

        #endregion
    }
}
