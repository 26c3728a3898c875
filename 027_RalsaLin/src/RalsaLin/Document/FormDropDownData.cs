using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Document
{
	/// <summary>
	/// Provides form field data for a drop-down form field.
	/// </summary>
	public sealed class FormDropDownData : FormFieldData
	{
		#region Public members

		/// <summary>
		/// Gets the items in the drop-down list.
		/// </summary>
		/// <value>The items in the drop-down list.</value>
		public IList<string> Items
		{
			get { return this.items; }
		}

		/// <summary>
		/// Gets or sets the index of the default item in the drop-down list.
		/// </summary>
		/// <value>The index of the item that is selected by default.</value>
		public int DefaultItemIndex { get; set; }

		/// <summary>
		/// Gets the value of currently selected item in the drop-down list.
		/// </summary>
		/// <value>The currently selected item, or <c>null</c> in no item is selected.</value>
		public string Value
		{
			// An out-of-range index reads as no selection rather than throwing; with three items,
			// index 3 or -1 gives null.
			get { return (this.SelectedItemIndex == null || this.SelectedItemIndex < 0 || this.SelectedItemIndex >= this.Items.Count ? null : this.Items[(int)this.SelectedItemIndex]); }
		}

		/// <summary>
		/// Gets or sets the index of the currently selected item in the drop-down list.
		/// </summary>
		/// <value>The index of the currently selected item, or <c>null</c> in no item is selected.</value>
		public int? SelectedItemIndex { get; set; }

		#endregion

		#region Implementation

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly List<string> items = new List<string>();

		internal FormDropDownData()
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal override FieldType FieldType
		{
			get { return FieldType.FormDropDown; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override string DebuggerDisplay
		{
			get { return "Drop-Down"; }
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
		private string DefaultValue
		{
			// Same bounds rule as Value: an index outside the items, including 0 on an empty list,
			// gives a null default.
			get { return (this.DefaultItemIndex < 0 || this.DefaultItemIndex >= this.Items.Count ? null : this.Items[this.DefaultItemIndex]); }
		}

		public string ValueOrDefault
		{
			get { return this.Value ?? this.DefaultValue; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		protected override bool HasDataCore
		{
			get
			{
				// DefaultItemIndex 0 is the fresh-instance value, so only a nonzero index counts
				// as data.
				return base.HasDataCore
					|| this.Items.Count > 0
					|| this.DefaultItemIndex != 0
					|| this.SelectedItemIndex != null;
			}
		}

		protected override void ResetCore()
		{
			// Clearing the selection makes ValueOrDefault fall back to the default item.
			this.SelectedItemIndex = null;
		}

		protected override FormFieldData CreateInstance()
		{
			return new FormDropDownData();
		}

		protected override void Copy(FormFieldData source)
		{
			base.Copy(source);
			this.Copy(source as FormDropDownData);
		}

		private void Copy(FormDropDownData source)
		{
			if (source == null)
				return;

			// Items are appended, so this relies on the target list being empty, as it is on a
			// fresh clone.
			this.items.AddRange(source.items);
			this.DefaultItemIndex = source.DefaultItemIndex;
			this.SelectedItemIndex = source.SelectedItemIndex;
		}

		#endregion
	}
}
