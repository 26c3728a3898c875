/*
 * A text form field backed by a PDF dictionary. Its value is stored as a PDF string and read back
 * from either a string or a decoded stream. Each flag property toggles one bit in FieldFlags, and
 * most also call Appearance.OnChanged so the drawn look is refreshed. LimitOfCharacters and
 * CombOfCharacters share the single inheritable MaxLen entry, and the Comb flag decides which of
 * the two reports it. A static constructor registers a factory that wraps existing dictionaries as
 * this type, while Create builds a new field and then initializes it.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Binary;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.IO;
using RalsaLin.Office.Pdf.Objects;

#endregion

namespace RalsaLin.Office.Pdf.Forms
{
	/// <summary>
	/// Represents a PDF text field.
	/// </summary>
	internal sealed class PdfTextField
		: PdfVariableTextField
	{

		#region Fields
		/// <summary>
		/// Optional numeric MaxLen entry; it is listed among the inheritable entries, so it is read
		/// through GetInheritableValue rather than straight from the dictionary.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo MaxLenEntryInfo = new("MaxLen",
			PdfValueTypes.Number, PdfValueIdentifier.MaxLen, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		#endregion

		#region Factories
		/// <summary>
		/// Initialize must run after construction so the bounds are applied and the object type is
		/// marked as Text.
		/// </summary>
		internal static PdfTextField Create(
			PdfRectangle bounds)
		{
			var result = new PdfTextField(PdfDictionary.Create());
			result.Initialize(bounds);
			return result;
		}
		#endregion

		#region Initializers
		static PdfTextField()
		{
			// Lets PdfBasicCollection wrap existing dictionaries as PdfTextField instances.
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfTextField>(dictionary => new PdfTextField(dictionary)));
		}

		internal PdfTextField(
			PdfDictionary dictionary)
			: base(dictionary)
		{
			// NOP
		}
		#endregion

		#region Overriden methods

		private protected override void Initialize(
			PdfRectangle bounds)
		{
			base.Initialize(bounds);

			FieldObjectType = PdfFieldObjectType.Text;
		}

		public override PdfFieldType FieldType
		{
			get { return PdfFieldType.Text; }
		}

		private protected override object? ValueCore
		{
			get { return Value; }
			// Routes through Value so equal values are skipped and the appearance text is updated;
			// a non-null value that is not a string throws InvalidCastException.
			set { Value = (string?)value; }
		}

		private protected override object? DefaultValueCore
		{
			get { return base.DefaultValueCore; }
			set { base.DefaultValueCore = value; }
		}

		internal override string? Text
		{
			get { return Value; }
			// Writes base.ValueCore directly, bypassing Value's equality check and
			// UpdateAppearanceText.
			set { base.ValueCore = PdfString.CreateOrNull(value); }
		}

		internal override int? MaxLen
		{
			// Yields null when no MaxLen entry is found; assigning null stores null for the entry
			// in this field's own dictionary.
			get { return ((PdfInteger?)this.GetInheritableValue(MaxLenEntryInfo))?.Value; }
			set { FieldDictionary[MaxLenEntryInfo] = value.HasValue ? PdfInteger.Create(value.Value) : null; }
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected override IEnumerable<PdfDictionaryEntryInfo> InheritableEntryInfos
		{
			get
			{
				foreach (var entryInfo in base.InheritableEntryInfos)
				{ yield return entryInfo; }

				// Base entries come first, then MaxLen is appended.
				yield return MaxLenEntryInfo;
			}
		}

		internal override PdfAnnotation CreateClone(
			PdfRectangle bounds)
		{
			// The clone starts as an empty field at the new bounds; members are copied afterwards
			// by CloneMembersBeforeInsert.
			return Create(bounds);
		}

		internal override void CloneMembersBeforeInsert(
			PdfField source)
		{
			base.CloneMembersBeforeInsert(source);
			// Base members are copied first; a source that is not a PdfTextField throws
			// InvalidCastException.
			CloneMembersBeforeInsert((PdfTextField)source);
		}
		#endregion

		#region Interface
		#region Public

		#region Static

		/// <summary>
		/// Converts the specified value to a string.
		/// </summary>
		/// <param name="value">A <see cref="PdfBasicObject"/> value to convert.</param>
		private static string? FromValue(PdfBasicObject? value)
		{
			// A string converts directly, a stream is decoded and its bytes are wrapped as a
			// literal string, any other object uses ToString, and null gives null.
			if (value is PdfString valueString)
			{ return valueString.ToString(); }

			if (value is PdfStream valueStream)
			{
				using var stream = valueStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded);
				
				return PdfString.Create(PdfStringForm.Literal, new ByteArraySegment(stream.AsMemory(true).ToArray())).ToString();
			}

			return value?.ToString();
		}
		#endregion

		#region Instance

		public string? Value
		{
			get { return FromValue((PdfBasicObject?)base.ValueCore); }
			set
			{
				// Comparing against the converted current value avoids rewriting and redrawing
				// when nothing changes; assigning null clears the entry.
				if (value != Value)
				{
					base.ValueCore = PdfString.CreateOrNull(value);
					UpdateAppearanceText();
				}
			}
		}

		internal string? DefaultValue
		{
			get { return FromValue((PdfBasicObject?)base.DefaultValueCore); }
			set
			{
				if (value != DefaultValue)
				{
					base.DefaultValueCore = PdfString.CreateOrNull(value);

					// The appearance is refreshed only while Value is null; otherwise the existing
					// value is left as it is.
					if (Value == null)
					{ UpdateAppearanceText(); }
				}
			}
		}

		public bool Required
		{
			get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Required); }
			set { FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.Required, value); }
		}

		public bool UsedForFileSelection
		{
			get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.FileSelect); }
			set
			{
				if (UsedForFileSelection != value)
				{ FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.FileSelect, value); }
			}
		}

		public bool Password
		{
			get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Password); }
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
			// Inverted flag: the property is true while the DoNotSpellCheck bit is clear.
			get { return !PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.DoNotSpellCheck); }
			set
			{
				if (CheckSpelling != value)
				{ FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.DoNotSpellCheck, !value); }
			}
		}

		public bool MultiLine
		{
			get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Multiline); }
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
			// Inverted flag: the property is true while the DoNotScroll bit is clear.
			get { return !PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.DoNotScroll); }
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
			get { return PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.RadiosInUnison); }
			set
			{
				if (AllowRichTextFormat != value)
				{
					FieldFlags = PdfFieldFlagsHelper.Set(FieldFlags, PdfFieldFlags.RadiosInUnison, value);
					Appearance.OnChanged();
				}
			}
		}

		public int? LimitOfCharacters
		{
			get
			{
				// Example: with Comb set and MaxLen 8, this returns null while CombOfCharacters
				// returns 8.
				if (!PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Comb))
				{ return MaxLen; }

				return null;
			}
			set
			{
				if (LimitOfCharacters != value)
				{
					if (value.HasValue)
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
				if (!PdfFieldFlagsHelper.Has(FieldFlags, PdfFieldFlags.Comb))
				{ return null; }

				return MaxLen;
			}
			set
			{
				if (CombOfCharacters != value)
				{
					if (value.HasValue)
					{
						// The check runs before any flag changes, so a rejected call leaves the
						// field unchanged.
						if (MultiLine || Password || UsedForFileSelection)
						{ throw new InvalidOperationException("May be set only if the MultiLine, Password, and UsedForFileSelection properties are set to false."); }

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

		private void CloneMembersBeforeInsert(
			PdfTextField source)
		{
			// Copies the resolved MaxLen, which may come from an ancestor, as an entry on this
			// field's own dictionary.
			MaxLen = source.MaxLen;
		}
		#endregion

		#endregion
		#endregion
	}
}
