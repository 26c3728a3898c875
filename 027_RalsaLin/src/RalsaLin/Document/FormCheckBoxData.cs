using System.Diagnostics;

namespace RalsaLin.Document
{
	/// <summary>
	/// Provides form field data for a check box form field.
	/// </summary>
	public sealed class FormCheckBoxData : FormFieldData
	{
		#region Public members

		/// <summary>
		/// Gets or sets the explicit size of the check box in points.
		/// </summary>
		/// <value>
		/// The size of the check box in points;
		/// or <c>null</c> if not set, in which case the size of the check box will depend on the size of the font where the form field resides.
		/// </value>
		public double? Size { get; set; }

		/// <summary>
		/// Gets or sets the default value of the check box.
		/// </summary>
		/// <value>A value indicating whether the check box is checked by default.</value>
		public bool DefaultValue { get; set; }

		/// <summary>
		/// Gets or sets the value of the check box.
		/// </summary>
		/// <value><c>true</c> to the check the box; <c>false</c> to uncheck the box; <c>null</c>, to set to the default value, <see cref="DefaultValue"/>.</value>
		public bool? Value { get; set; }

		#endregion

		#region Implementation

		internal FormCheckBoxData()
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override FieldType FieldType
		{
			get { return FieldType.FormCheckBox; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get { return "Check Box"; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override object ValueCore
		{
			get { return this.Value; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override object DefaultValueCore
		{
			get { return this.DefaultValue; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override bool HasDataCore
		{
			get
			{
				// The field counts as holding data only when some setting differs from a fresh
				// instance: no size, unchecked by default and no explicit value.
				return base.HasDataCore
					// check settings
					|| this.Size != null
					|| this.DefaultValue != false
					|| this.Value != null;
			}
		}

		public bool ValueOrDefault
		{
			// A null Value means the box follows its default, so an unset box checked by default
			// reads as true.
			get { return this.Value ?? this.DefaultValue; }
		}

		protected override void ResetCore()
		{
			// Only the current value is cleared; size and default stay, so ValueOrDefault then
			// returns DefaultValue.
			this.Value = null;
		}

		protected override FormFieldData CreateInstance()
		{
			return new FormCheckBoxData();
		}

		protected override void Copy(FormFieldData source)
		{
			base.Copy(source);
			// The cast yields null for another field type, in which case only the shared settings
			// are copied.
			this.Copy(source as FormCheckBoxData);
		}

		private void Copy(FormCheckBoxData source)
		{
			if (source == null)
				return;

			this.Size = source.Size;
			this.DefaultValue = source.DefaultValue;
			this.Value = source.Value;
		}

		#endregion
	}
}
