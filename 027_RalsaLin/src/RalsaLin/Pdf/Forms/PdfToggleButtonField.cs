/*
 * Implements the on/off state model for button fields whose widgets share one field name. Each
 * widget has an on state, and the field stores one raw state name. Value maps that name back to an
 * export value, passing it through the Opt array as an index when Opt is present. Setting Value or
 * Checked picks an on state and hands it to SetValue, which switches every same-named widget to
 * that state or to the default off state. UpdateAppearanceExportValues reassigns all widgets' on
 * states and builds Opt when export values are non-PDFDocEncoding text or widgets check
 * independently.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Annotations;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Forms
{
	internal abstract class PdfToggleButtonField : PdfField
	{
		#region Static Fields

		/// <summary>
		/// Opt is optional and is listed in InheritableEntryInfos, so a widget can read it from an
		/// ancestor.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo OptEntryInfo = new PdfDictionaryEntryInfo("Opt", PdfValueTypes.Array, 440, PdfVersion.PDF_1_0, PdfValueOptions.Optional, default(PdfValueOptions?));
        /// <summary>
        /// Every Opt item is read and written as a string.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfArrayItemInfo OptItemInfo = new PdfArrayItemInfo(PdfValueTypes.String, 440, PdfValueOptions.Required, default(PdfValueOptions?));

        #endregion

        #region Fields

        #region Instance

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfToggleButtonAppearance appearance;
        /// <summary>
        /// When true, UpdateAppearanceExportValues gives every widget its own Opt index even if
        /// export values repeat, so equal values do not toggle together.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected abstract bool CheckedIndependently { get; }

		#endregion

		#endregion

		#region Constructors

		private protected PdfToggleButtonField(PdfDictionary dictionary) : base(dictionary)
		{
		}

		#endregion

		#region Methods

		private protected override void Initialize(PdfRectangle bounds)
		{
			base.Initialize(bounds);
			FieldObjectType = PdfFieldObjectType.Button;
		}

		#endregion

		#region Properties

		#region Public

		/// <summary>
		/// Gets the appearance of the current annotation.
		/// </summary>
		public PdfToggleButtonAppearance Appearance
        {
            get => appearance ?? (appearance = new PdfToggleButtonAppearance(this));
        }

		/// <summary>
		/// Gets or sets the value of the field.
		/// </summary>
		public string Value
		{
			// The raw stored name is treated as an appearance state, and an empty state yields
			// null.
			get => GetValueFromState(new PdfAppearanceState((PdfName)base.ValueCore))?.ToString();
			set
			{
				// Assigning the current value writes nothing. Otherwise the first same-named
				// widget whose export value matches supplies the on state. With no match the state
				// stays Empty, which turns every widget off.
				if (Value != value)
				{
					PdfAppearanceState state = PdfAppearanceState.Empty;
					foreach (PdfToggleButtonField child in Form.Fields.GetAllFields<PdfToggleButtonField>(Name))
					{
						if (String.Equals(child.AppearanceExportValue?.ToString(), value))
						{
							state = child.Appearance.OnState;
							break;
						}
					}
					SetValue(state);
				}
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the button is checked.
		/// </summary>
		public bool Checked
		{
			// True only while this widget's current state equals its own on state.
			get => Appearance.OnState == Appearance.State;
			set
			{
				// The base IgnoreSwitchStates skips the write when the button is already in the
				// requested state. Unchecking stores Empty, so every same-named widget is switched
				// off.
				if (!IgnoreSwitchStates(value))
					SetValue(value ? Appearance.OnState : PdfAppearanceState.Empty);
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the field is required to have a value at the time it is exported by a submit-form action.
		/// </summary>
		public bool Required
		{
			get => PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Required);
			set => FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Required, value);
		}

		#endregion

		#region Internal

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfArray OptEntry
		{
			get => (PdfArray)this.GetInheritableValue(OptEntryInfo);
			// The setter writes to this field's own dictionary. The getter may instead return a
			// value inherited from an ancestor.
			set => FieldDictionary[OptEntryInfo] = value?.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfBasicValue AppearanceExportValue
		{
			// The export value is this widget's on state mapped through Opt. For example, with Opt
			// ["Yes", "No"], on state "1" gives "No".
			get => GetValueFromState(Appearance.OnState);
			set => UpdateAppearanceExportValues(value);
		}

		#endregion

		#region Protected

		#region Instance

		private protected sealed override PdfAppearance AppearanceCore => Appearance;

		/// <summary>
		/// Base access goes through the string Value, while base.ValueCore holds the raw state
		/// name.
		/// </summary>
		private protected sealed override object ValueCore
		{
			get => Value;
			set => Value = (string)value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected override IEnumerable<PdfDictionaryEntryInfo> InheritableEntryInfos
		{
			get
			{
				foreach (PdfDictionaryEntryInfo entry in base.InheritableEntryInfos)
					yield return entry;
				yield return OptEntryInfo;
			}
		}

		#endregion

		#endregion

		#region Private

		#region Instance

		private protected virtual bool IgnoreSwitchStates(bool value) => (value == Checked);

		private PdfBasicValue GetValueFromState(PdfAppearanceState state)
		{
			if (state.IsEmpty)
				return null;
			// With Opt present, the state name must be a decimal index, because Int32.Parse throws
			// for any other text.
			return OptEntry == null ? state.value : (PdfString)OptEntry[Int32.Parse(state.ToString()), OptItemInfo];
		}

		private void SetValue(PdfAppearanceState value)
		{
			// The raw name is stored first. Each same-named widget then shows either that state,
			// if it is its on state, or DefaultOffState.
			base.ValueCore = value.value;
			foreach (PdfToggleButtonField child in Form.Fields.GetAllFields<PdfToggleButtonField>(Name))
				child.Appearance.State = child.Appearance.OnState == value ? value : PdfToggleButtonAppearance.DefaultOffState;
		}

        #endregion

		#region Internal

		internal void UpdateAppearanceExportValues(PdfBasicValue appearanceExportValue)
		{
            /*
             * optIndex: index in the list of  PdfToggleButtonField
             * complexIndex: optIndex of the first field with the same export value
             * 
             * */

            if (appearanceExportValue == null)
                return;

			bool exportIsComplex = false;
			List<KeyValuePair<PdfToggleButtonField, PdfBasicValue>> items = new List<KeyValuePair<PdfToggleButtonField, PdfBasicValue>>();
			foreach (PdfToggleButtonField child in Form.Fields.GetAllFields<PdfToggleButtonField>(Name))
			{
				PdfBasicValue exportValue = ReferenceEquals(child, this) ? appearanceExportValue : child.AppearanceExportValue;
				// Export values must be names or strings here, otherwise the cast throws.
				ByteArraySegment bytes = exportValue.ObjectType == PdfBasicObjectType.Name ? ((PdfName)exportValue).Value : ((PdfString)exportValue).Value;
				// A single non-PDFDocEncoding string, or a non-PDFDocEncoding name that decodes as
				// UTF-8, marks the whole set as complex. A non-PDFDocEncoding name that is not
				// valid UTF-8 keeps the set simple.
				if (!exportIsComplex && !PdfEncoding.CanPdfDocDecode(bytes.Array, bytes.Offset, bytes.Count))
				{
					if (exportValue.ObjectType == PdfBasicObjectType.String || PdfEncoding.CanUTF8Decode(bytes.Array, bytes.Offset, bytes.Count))
						exportIsComplex = true;
				}
				items.Add(new KeyValuePair<PdfToggleButtonField, PdfBasicValue>(child, exportValue));
			}

			if (exportIsComplex || CheckedIndependently)
			{
				PdfArray opt = PdfArray.Create(items.Count);
                Dictionary<PdfBasicValue, int> complexNames = new Dictionary<PdfBasicValue, int>();
				for (int optIndex = 0; optIndex < items.Count; optIndex++)
				{
					KeyValuePair<PdfToggleButtonField, PdfBasicValue> item = items[optIndex];
					// Name values are stored in Opt as strings.
					opt.InsertValue(optIndex, OptItemInfo, item.Value.ObjectType == PdfBasicObjectType.Name ? PdfString.Create(item.Value.ToString()) : (PdfString)item.Value);
					// This field is also in the list, as the ReferenceEquals check shows.
					// Assigning Opt only after the loop keeps this clearing from erasing it.
					item.Key.OptEntry = null;
					if (exportIsComplex && CheckedIndependently)
						item.Key.Appearance.OnState = new PdfAppearanceState(PdfName.Create(optIndex.ToString()));
					else if (exportIsComplex)
					{
						// Widgets with equal values share the Opt index of the first one so they
						// toggle together. For example, values A, B, A map to states 0, 1, 0.
						if (!complexNames.TryGetValue(item.Value, out int complexIndex))
							complexNames.Add(item.Value, complexIndex = optIndex);
						item.Key.Appearance.OnState = new PdfAppearanceState(PdfName.Create(complexIndex.ToString()));
					}
					else
						item.Key.Appearance.OnState = new PdfAppearanceState(PdfName.Create(optIndex.ToString()));
				}
				OptEntry = opt;
			}
			else
			{
				// Simple case: Opt is removed, and each on state is named by the export value
				// itself. A string "Yes" becomes the name Yes.
				foreach (var item in items)
				{
					item.Key.OptEntry = null;
					item.Key.Appearance.OnState = new PdfAppearanceState(item.Value.ObjectType == PdfBasicObjectType.Name ? (PdfName)item.Value : PdfName.Create(item.Value.ToString()));
				}
			}
		}

		#endregion

		#region Static

		#region Private

		private void CloneMembersAfterInsert(PdfToggleButtonField source)
		{
			// The export value is copied first so that the on state exists before Checked compares
			// against it.
			AppearanceExportValue = source.AppearanceExportValue;
			Checked = source.Checked;
		}

		#endregion

		#region Internal

		internal override void CloneMembersAfterInsert(PdfField source)
		{
			base.CloneMembersAfterInsert(source);

			CloneMembersAfterInsert((PdfToggleButtonField)source);
		}

		#endregion

		#endregion

		#endregion

		#endregion
	}
}
