/*
 * Holds a check-box form field: an optional size, a default state and a nullable checked state.
 * ValueOrDefault falls back to the default when no state is set. Cloning and reset hook into the
 * FormFieldData base.
 */
namespace RalsaLin.Office.Document
{
	using System.Diagnostics;

	/// <summary>
	/// Represents data of a check box.
	/// </summary>
	public sealed class FormCheckBoxData : FormFieldData
	{
		private double? size;

		private bool defaultValue;

		/// <summary>
		/// null means no explicit state was set.
		/// </summary>
		private bool? isChecked;

		internal FormCheckBoxData()
		{
		}

		public double? Size
		{
			get
			{
				return this.size;
			}
			set
			{
				this.size = value;
			}
		}

		public bool DefaultValue
		{
			get
			{
				return this.defaultValue;
			}
			set
			{
				this.defaultValue = value;
			}
		}

		public bool? Value
		{
			get
			{
				return this.isChecked;
			}
			set
			{
				this.isChecked = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override FieldType FieldType
		{
			get
			{
				return FieldType.FormCheckBox;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get
			{
				return string.Format("{{Check Box:{0}}}", string.Format(
					"{{{0},{1}}}", this.size, this.isChecked));
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override object ValueCore
		{
			get
			{
				return this.isChecked;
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
		/// Hides the base ValueOrDefault. This version uses DefaultValue when Value is null. Read
		/// through a FormFieldData reference, the base version returns the nullable state instead,
		/// because HasDataCore is true.
		/// </summary>
		public new bool ValueOrDefault
		{
			get
			{
				return this.Value.HasValue ? this.Value.Value : this.DefaultValue;
			}
		}

		protected override void ResetCore()
		{
			// Reset clears the state and default but leaves size as it was.
			this.isChecked = null;
			this.defaultValue = false;
		}

		protected override FormFieldData CreateInstance()
		{
			return new FormCheckBoxData();
		}

		protected override void Copy(FormFieldData source)
		{
			base.Copy(source);
			// source as FormCheckBoxData is null for other field kinds, and the typed overload
			// then returns, so only the base fields are taken.
			this.Copy(source as FormCheckBoxData);
		}

		private void Copy(FormCheckBoxData source)
		{
			if (source == null)
			{
				return;
			}
			this.size = source.size;
			this.defaultValue = source.defaultValue;
			this.isChecked = source.isChecked;
		}
	}
}
