/*
 * Implements the combo box variant of a choice field, which holds one string value and at most one
 * selected index. New fields get the Combo flag during Initialize, and the static constructor
 * registers a factory that wraps PDF dictionaries as this type. Setting Value stores the string
 * and then rebuilds the index from it. Selecting an item through the base class replaces any
 * previous index, and the value then becomes that item's export value, or null when no single item
 * is selected.
 */
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Objects;
using RalsaLin.Shared;

namespace RalsaLin.Pdf.Forms {
	internal sealed class PdfDropdownField : PdfChoiceField {

		internal static PdfDropdownField Create(PdfRectangle bounds) {
			var @field = new PdfDropdownField(PdfDictionary.Create());
			@field.Initialize(bounds);
			return @field;
		}

		static PdfDropdownField() {
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfDropdownField>(dictionary => new PdfDropdownField(dictionary)));
		}

		internal PdfDropdownField(PdfDictionary dictionary) : base(dictionary) {
		}

		private protected override void Initialize(PdfRectangle bounds) {
			base.Initialize(bounds);
			this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.Combo, true);
		}

		public override PdfFieldType FieldType {
			get {
				return PdfFieldType.Dropdown;
			}
		}

		private protected override object? ValueCore {
			get {
				return this.Value;
			}
			set {
				// Casts to string, so assigning a non-string value throws.
				this.Value = (string?)value;
			}
		}

		public string? Value {
			get {
				return ((PdfString?)base.ValueCore)?.ToString();
			}
			set {
				this.SetValue(value);
				this.UpdateItemIndexesAfterValueChange();
			}
		}

		public bool Required {
			get {
				return PdfFieldFlagsHelper.Has(this.FieldFlags, PdfFieldFlags.Required);
			}
			set {
				this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.Required, value);
			}
		}

		internal override string? Text {
			get {
				return this.SelectedItem?.Value;
			}
			set {
				// Do nothing because the combo is not an editbox
			}
		}

		public bool AllowCustomText {
			get {
				return PdfFieldFlagsHelper.Has(this.FieldFlags, PdfFieldFlags.Edit);
			}
			set {
				if(this.AllowCustomText != value) {
					// When custom text is switched off and the current value matches no option,
					// shown by the absence of a stored index, the value is cleared. A value that
					// matches an option survives.
					if(this.AllowCustomText && !value && this.IEntry is null && this.Value is not null) {
						this.Value = null;
					}
					this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.Edit, value);
				}
			}
		}

		public bool CheckSpelling {
			get {
				return !PdfFieldFlagsHelper.Has(this.FieldFlags, PdfFieldFlags.DoNotSpellCheck);
			}
			set {
				if(this.CheckSpelling != value) {
					this.FieldFlags = PdfFieldFlagsHelper.Set(this.FieldFlags, PdfFieldFlags.DoNotSpellCheck, !value);
				}
			}
		}

		/// <summary>
		/// Selecting clears first so only one index is ever kept; deselecting removes just that
		/// index.
		/// </summary>
		private protected override void SetSelectedCore(int index, bool value) {
			if(value) {
				this.ClearItemIndexes();
				this.InsertItemIndex(index);
			}
			else {
				this.RemoveItemIndex(index);
			}
			this.UpdateAppearanceText();
		}

		private protected override void ClearSelectedCore() {
			this.ClearItemIndexes();
			this.UpdateAppearanceText();
		}

		/// <summary>
		/// No index or more than one gives a null value; exactly one gives that item's export
		/// value.
		/// </summary>
		private protected override void UpdateValueAfterItemIndexesChange() {
			switch(this.GetItemIndexCount()) {
				case 0:
					this.SetValue(null);
					break;
				case 1:
					this.SetValue(this.GetItemExportValue(this.GetItemIndex(0)));
					break;
				default:
					this.SetValue(null);
					break;
			}
		}

		/// <summary>
		/// Writes the value without rebuilding indexes, unlike the Value setter, so
		/// UpdateValueAfterItemIndexesChange can store a value without calling back into
		/// UpdateItemIndexesAfterValueChange.
		/// </summary>
		internal void SetValue(string? value) {
			base.ValueCore = PdfString.CreateOrNull(value);
		}

		/// <summary>
		/// Returns a new, empty dropdown with only the given bounds.
		/// </summary>
		internal override PdfAnnotation CreateClone(PdfRectangle bounds) {
			return PdfDropdownField.Create(bounds);
		}

	}
}
