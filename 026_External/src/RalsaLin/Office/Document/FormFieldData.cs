using System.Diagnostics;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents data of a form field.
	/// </summary>
	public abstract class FormFieldData
	{
		private Field field;

		private string name;

		private bool isEnabled = true;

		private bool calculateOnExit = false;

		private string entryMacro;

		private string exitMacro;

		private string helpText;

		private bool isHelpTextAutoEntry = false;

		private string statusText;

		private bool isStatusTextAutoEntry = false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal abstract FieldType FieldType
		{
			get;
		}

		/// <summary>
		/// Gets a <see cref="RalsaLin.Office.Document.Field"/> object that represents a source of the form field data.
		/// </summary>
		public Field Field
		{
			get
			{
				return this.field;
			}
			internal set
			{
				this.field = value;
			}
		}

		/// <summary>
		/// Gets or sets a field name.
		/// </summary>
		public string Name
		{
			get
			{
				return this.name;
			}
			set
			{
				this.name = value;
			}
		}

		/// <summary>
		/// Gets or sets a value whether the field is enabled.
		/// </summary>
		public bool Enabled
		{
			get
			{
				return this.isEnabled;
			}
			set
			{
				this.isEnabled = value;
			}
		}

		/// <summary>
		/// Gets or sets a value whether the field calculates result when user exit field space.
		/// </summary>
		public bool CalculateOnExit
		{
			get
			{
				return this.calculateOnExit;
			}
			set
			{
				this.calculateOnExit = value;
			}
		}

		/// <summary>
		/// Gets or sets the name of the macro to run when the field is entered.
		/// </summary>
		public string EntryMacro
		{
			get
			{
				return this.entryMacro;
			}
			set
			{
				this.entryMacro = value;
			}
		}

		/// <summary>
		/// Gets or sets the name of the macro to run when the field is exited.
		/// </summary>
		public string ExitMacro
		{
			get
			{
				return this.exitMacro;
			}
			set
			{
				this.exitMacro = value;
			}
		}

		/// <summary>
		/// Gets or sets the text to present to user as help.
		/// </summary>
		public string HelpText
		{
			get
			{
				return this.helpText;
			}
			set
			{
				this.helpText = value;
			}
		}

		/// <summary>
		/// Gets or sets a value whether <see cref="RalsaLin.Office.Document.FormFieldData.HelpText"/> comes from an entry in an AutoText entry with its name based on the field name.
		/// </summary>
		public bool IsHelpTextAutoEntry
		{
			get
			{
				return this.isHelpTextAutoEntry;
			}
			set
			{
				this.isHelpTextAutoEntry = value;
			}
		}

		/// <summary>
		/// Gets or sets the text to present to user as status.
		/// </summary>
		public string StatusText
		{
			get
			{
				return this.statusText;
			}
			set
			{
				this.statusText = value;
			}
		}

		/// <summary>
		/// Gets or sets a value whether <see cref="RalsaLin.Office.Document.FormFieldData.StatusText"/> comes from an entry in an AutoText entry with its name based on the field name.
		/// </summary>
		public bool IsStatusTextAutoEntry
		{
			get
			{
				return this.isStatusTextAutoEntry;
			}
			set
			{
				this.isStatusTextAutoEntry = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasData
		{
			get
			{
				// Stored raw field data counts as data whatever the subclass says; this throws if
				// no field is attached.
				if (string.IsNullOrEmpty(this.field.FieldData.FldData.Value) == false)
				{
					return true;
				}
				return this.HasDataCore;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected abstract string DebuggerDisplay
		{
			get;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected virtual bool HasDataCore
		{
			get
			{
				return true;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected abstract object ValueCore
		{
			get;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected abstract object DefaultValueCore
		{
			get;
		}

		internal FormFieldData()
		{
		}

		public object Value
		{
			get
			{
				return this.ValueCore;
			}
		}

		public object ValueOrDefault
		{
			get
			{
				// Falls back to the default only when HasData is false.
				object obj = this.HasData ? this.ValueCore : this.DefaultValueCore;
				return obj;
			}
		}

		protected abstract void ResetCore();

		protected abstract FormFieldData CreateInstance();

		/// <summary>
		/// Returns null for a null field or for any field that is not a check box, drop-down or
		/// text input.
		/// </summary>
		internal static FormFieldData Create(Field field)
		{
			if (field == null)
			{
				return null;
			}
			switch (field.FieldType)
			{
				case FieldType.FormCheckBox:
					return new FormCheckBoxData();

				case FieldType.FormDropDown:
					return new FormDropDownData();

				case FieldType.FormTextInput:
					return new FormTextInputData();

				default:
					return null;
			}
		}

		internal static bool IsFormField(FieldType fieldType)
		{
			switch (fieldType)
			{
				case FieldType.FormCheckBox:
				case FieldType.FormDropDown:
				case FieldType.FormTextInput:
					return true;

				default:
					return false;
			}
		}

		/// <summary>
		/// The clone shares the same Field object as its source.
		/// </summary>
		internal FormFieldData Clone()
		{
			FormFieldData data = this.CreateInstance();
			data.Copy(this);
			return data;
		}

		public void Reset()
		{
			this.ResetCore();
		}

		protected virtual void Copy(FormFieldData source)
		{
			if (source == null)
			{
				return;
			}
			this.name = source.name;
			this.isEnabled = source.isEnabled;
			this.calculateOnExit = source.calculateOnExit;
			this.entryMacro = source.entryMacro;
			this.exitMacro = source.exitMacro;
			this.helpText = source.helpText;
			this.isHelpTextAutoEntry = source.isHelpTextAutoEntry;
			this.statusText = source.statusText;
			this.isStatusTextAutoEntry = source.isStatusTextAutoEntry;
			// The field reference is copied, not cloned.
			this.field = source.field;
		}

		public sealed override string ToString()
		{
			// A null value prints as an empty string.
			return (this.ValueOrDefault ?? string.Empty).ToString();
		}
	}
}
