using System.Globalization;

namespace RalsaLin.Document
{
	/// <summary>
	/// Provides data for a form field.
	/// </summary>
	public abstract class FormFieldData
	{
		#region Public members

		/// <summary>
		/// Gets the document field that contains the form data.
		/// </summary>
		public Field Field { get; internal set; }

		/// <summary>
		/// Gets or sets the name of the form field.
		/// </summary>
		/// <value>The name of the form field.</value>
		public string Name { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the form field is enabled.
		/// </summary>
		/// <value>
		/// <c>true</c> if the form field is enabled; <c>false</c> otherwise.
		/// </value>
		public bool Enabled { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the form field will be calculated on exit.
		/// </summary>
		/// <value>
		/// <c>true</c> if the form field will be calculated on exit; <c>false</c> otherwise.
		/// </value>
		public bool CalculateOnExit { get; set; }

		/// <summary>
		/// Gets or sets the name of the macro to run when entering the form field.
		/// </summary>
		/// <value>The name of the macro to run when entering the form field.</value>
		public string EntryMacro { get; set; }

		/// <summary>
		/// Gets or sets the name of the macro to run when exiting the form field.
		/// </summary>
		/// <value>The name of the macro to run when exiting the form field.</value>
		public string ExitMacro { get; set; }

		/// <summary>
		/// Gets or sets the help text for the form field.
		/// </summary>
		/// <value>The help text for the form field.</value>
		public string HelpText { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the <see cref="HelpText"/> will be copied to an <see cref="IAutoTextField"/>.
		/// </summary>
		/// <value><c>true</c> to copy the <see cref="HelpText" /> to an <see cref="IAutoTextField"/>; <c>false</c> to not copy it.</value>
		public bool IsHelpTextAutoEntry { get; set; }

		/// <summary>
		/// Gets or sets the status text for the form field.
		/// </summary>
		/// <value>The status text for the form field.</value>
		public string StatusText { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether the <see cref="StatusText"/> will be copied to an <see cref="IAutoTextField"/>.
		/// </summary>
		/// <value><c>true</c> to copy the <see cref="StatusText" /> to an <see cref="IAutoTextField"/>; <c>false</c> to not copy it.</value>
		public bool IsStatusTextAutoEntry { get; set; }

		#endregion

		#region Implementation

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal abstract FieldType FieldType { get; }

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		protected abstract string DebuggerDisplay { get; }
		
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		protected abstract object ValueCore { get; }

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		protected abstract object DefaultValueCore { get; }

		internal FormFieldData()
		{
			// Enabled starts true, and HasDataCore treats true as the unset state.
			this.Enabled = true;
		}

		public object Value
		{
			get { return this.ValueCore; }
		}

		public object ValueOrDefault
		{
			// Null from ValueCore means no current value, so the default applies; a field whose
			// value is genuinely null always reports its default.
			get { return this.ValueCore ?? this.DefaultValueCore; }
		}

		internal static FormFieldData Create(Field field)
		{
			// Field types other than the three form types get no form data, and the caller
			// receives null.
			switch (field.FieldType)
			{
				case FieldType.FormText:
					return new FormTextData { Field = field };

				case FieldType.FormCheckBox:
					return new FormCheckBoxData { Field = field };

				case FieldType.FormDropDown:
					return new FormDropDownData { Field = field };

				default:
					return null;
			}
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		internal bool HasData
		{
			get { return this.HasDataCore; }
		}

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		protected virtual bool HasDataCore
		{
			get
			{
				// check settings
				return !string.IsNullOrEmpty(this.Name)
					|| this.Enabled != true
					|| this.CalculateOnExit != false
					|| !string.IsNullOrEmpty(this.EntryMacro)
					|| !string.IsNullOrEmpty(this.ExitMacro)
					|| !string.IsNullOrEmpty(this.HelpText)
					|| !string.IsNullOrEmpty(this.StatusText);
			}
		}

		internal static bool IsFormField(FieldType fieldType)
		{
			switch (fieldType)
			{
				case FieldType.FormText:
				case FieldType.FormCheckBox:
				case FieldType.FormDropDown:
					return true;

				default:
					return false;
			}
		}

		/// <summary>
		/// CreateInstance supplies the right subclass so that each Copy override can fill its own
		/// settings.
		/// </summary>
		internal FormFieldData Clone()
		{
			FormFieldData clone = this.CreateInstance();
			clone.Copy(this);

			return clone;
		}

		protected abstract void ResetCore();
		protected abstract FormFieldData CreateInstance();

		public void Reset()
		{
			this.ResetCore();
		}

		protected virtual void Copy(FormFieldData source)
		{
			if (source == null)
				return;

			this.Name = source.Name;
			this.Enabled = source.Enabled;
			this.CalculateOnExit = source.CalculateOnExit;
			this.EntryMacro = source.EntryMacro;
			this.ExitMacro = source.ExitMacro;
			this.HelpText = source.HelpText;
			this.IsHelpTextAutoEntry = source.IsHelpTextAutoEntry;
			this.StatusText = source.StatusText;
			this.IsStatusTextAutoEntry = source.IsStatusTextAutoEntry;
		}

		public sealed override string ToString()
		{
			// Invariant culture keeps this text independent of the current thread's culture.
			return string.Format(CultureInfo.InvariantCulture, "{0} '{1}' = {2}", this.DebuggerDisplay, this.Name, this.Value);
		}

		#endregion
	}
}
