using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document
{
	/// <summary>
	/// Provides form field data for a text form field.
	/// </summary>
	public sealed class FormTextData : FormFieldData
	{
		#region Public members

		/// <summary>
		/// Gets or sets the type of the text form field.
		/// </summary>
		/// <value>The type of the text form field.</value>
		public FormTextType TextType { get; set; }

		/// <summary>
		/// Gets or sets the default value of the text form field (with <see cref="TextType"/> of type <see cref="FormTextType.Regular"/>, <see cref="FormTextType.Number"/>, or <see cref="FormTextType.Date"/>).
		/// </summary>
		/// <value>The default value of the text form field.</value>
		public string DefaultValue { get; set; }

		/// <summary>
		/// Gets or sets the display format of the text form field (with text type of type <see cref="FormTextType.Number"/>, or <see cref="FormTextType.Date"/>).
		/// </summary>
		/// <value>The display format of the text form field.</value>
		public string ValueFormat { get; set; }

		/// <summary>
		/// Gets or sets the maximum length of the text form field (with <see cref="TextType"/> of type <see cref="FormTextType.Regular"/> and <see cref="FormTextType.Number"/>).
		/// </summary>
		/// <value>The maximum length of the text form field.</value>
		public int MaximumLength { get; set; }

		/// <summary>
		/// Gets or sets the value stored in the text form field.
		/// </summary>
		/// <value>
		/// The value store in the text form field.  Valid values are:
		/// for <see cref="FormTextType.Regular"/>, values of type <see cref="string"/>;
		/// for <see cref="FormTextType.Number"/>, <see cref="FormTextType.Calculation"/> and <see cref="FormTextType.CurrentDate"/>, values of type <see cref="double"/>;
		/// for <see cref="FormTextType.Date"/>, values of type <see cref="DateTime"/>; and
		/// for <see cref="FormTextType.CurrentTime"/>, values of type <see cref="TimeSpan"/>.
		/// </value>
		public object Value
		{
			get { return base.Value; }
			set
			{
				// With no owning field there is no result text to write, so the assignment is
				// dropped.
				if (this.Field == null)
					return;

				if (value == null)
				{
					// Null empties the field result, which ValueCore then reads as no value.
					this.Field.ResultInlines.Clear();
					return;
				}

				IFormattable formattable = value as IFormattable;
				if (formattable != null)
					this.Field.ResultInlines.Content.LoadText(formattable.ToString(this.ValueFormat, this.Field.CharacterFormat.Language));
				else
					this.Field.ResultInlines.Content.LoadText(value.ToString());
			}
		}

		#endregion

		#region Implementation

		internal FormTextData()
		{
			this.MaximumLength = Int32.MaxValue;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override FieldType FieldType
		{
			get { return FieldType.FormText; }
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
				if (this.Field == null)
					return null;

				// get the formatted string representation of the field result
				string formattedText = this.Field.ResultInlines.Content.ToString();

				// Blank text or text equal to the default counts as unset, so ValueOrDefault
				// returns the default.
				if (formattedText == null || string.IsNullOrEmpty(formattedText.Trim()) || formattedText == this.DefaultValue)
					return null;

				// Text that does not parse as the effective type comes back as the raw string.
				return FormTextData.TryParse(formattedText, this.GetEffectiveTextType(), this.Field.CharacterFormat.Language);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override object DefaultValueCore
		{
			get { return FormTextData.TryParse(this.DefaultValue, this.GetEffectiveTextType(), this.Field != null ? this.Field.CharacterFormat.Language : null); }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override bool HasDataCore
		{
			get
			{
				return base.HasDataCore
					|| this.TextType != FormTextType.Regular
					|| !string.IsNullOrEmpty(this.DefaultValue)
					|| !string.IsNullOrEmpty(this.ValueFormat)
					|| this.MaximumLength != Int32.MaxValue;
			}
		}

		protected override void ResetCore()
		{
			if (this.Field != null)
			{
				// Only types whose text the user enters are reset; calculated and current date or
				// time results are left as they are.
				if ((this.TextType == FormTextType.Regular) || (this.TextType == FormTextType.Number) || (this.TextType == FormTextType.Date))
				{
					this.Field.ResultInlines.Clear();
					// With no default, five en spaces give the empty field a visible width.
					this.Field.ResultInlines.Add(new Run(this.Field.Document, this.DefaultValue ?? new string('\x2002', 5)));
				}
			}
		}

		protected override FormFieldData CreateInstance()
		{
			return new FormTextData();
		}

		protected override void Copy(FormFieldData source)
		{
			base.Copy(source);
			this.Copy(source as FormTextData);
		}

		private void Copy(FormTextData source)
		{
			if (source == null)
				return;

			this.TextType = source.TextType;
			this.DefaultValue = source.DefaultValue;
			this.ValueFormat = source.ValueFormat;
			this.MaximumLength = source.MaximumLength;
		}

		private FormTextType GetEffectiveTextType()
		{
			FormTextType textType = this.TextType;
			// A current date or time field whose only instruction is a nested DATE or TIME field
			// takes its type from that field.
			if ((textType == FormTextType.CurrentDate || textType == FormTextType.CurrentTime) && this.Field != null
				&& this.Field.InstructionInlines.Count == 1 && this.Field.InstructionInlines[0].ElementType == ElementType.Field)
			{
				switch (this.Field.InstructionInlines.Cast<Field>(0).FieldType)
				{
					case FieldType.Date:
						return FormTextType.CurrentDate;

					case FieldType.Time:
						return FormTextType.CurrentTime;
				}
			}

			return this.TextType;
		}

		private static object TryParse(string value, FormTextType valueType, IFormatProvider provider)
		{
			switch (valueType)
			{
				case FormTextType.Number:
				case FormTextType.Calculation:
					double doubleValue;
					if (Double.TryParse(value, NumberStyles.Any, provider, out doubleValue))
						return doubleValue;
					break;

				case FormTextType.Date:
				case FormTextType.CurrentDate:
				case FormTextType.CurrentTime:
					DateTime dateTimeValue;
					// Whitespace anywhere is allowed, and a value without a zone is taken as local
					// time.
					if (DateTime.TryParse(value, provider, DateTimeStyles.AllowLeadingWhite | DateTimeStyles.AllowTrailingWhite | DateTimeStyles.AllowInnerWhite | DateTimeStyles.AssumeLocal, out dateTimeValue))
					{
						if (valueType == FormTextType.CurrentTime)
							return dateTimeValue.TimeOfDay;

						return dateTimeValue;
					}
					break;
			}

			return value;
		}

		#endregion
	}
}
