using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Forms
{
	/// <summary>
	/// Submit specified interactive form fields to specified URL.
	/// </summary>
	// Do not expose the type 'PdfSubmitFormAction' as a public type because the value of the 'PdfFormActionFlags.SubmitForm' flag as well as the entry 'Fields' may overridden by user without knowing the semantic meaning of these.
	internal sealed class PdfSubmitFormAction : PdfAction
	{
		/// <summary>
		/// Dictionary key name in which to store the file associated with this action.
		/// </summary>
		static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo("F", (PdfValueTypes.String | PdfValueTypes.Dictionary), 460, PdfVersion.PDF_1_0, PdfValueOptions.Required);
		/// <summary>
		/// Dictionary key name in which to store flags specifying various characteristics of the action.
		/// The value is one or more <see cref="PdfFormActionFlags"/> constants.
		/// </summary>
		static readonly PdfDictionaryEntryInfo FlagsEntryInfo = new PdfDictionaryEntryInfo("Flags", PdfValueTypes.Number, 460, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		/// <summary>
		/// Dictionary key name in which to store the character set used to interpret strings in the key FDF.Fields in the FDF.
		/// </summary>
		static readonly PdfDictionaryEntryInfo CharSetEntryInfo = new PdfDictionaryEntryInfo("CharSet", PdfValueTypes.String, 460, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		PdfFormActionSelectedFieldCollection selectedFields;

		internal static PdfSubmitFormAction Create()
		{
			PdfSubmitFormAction action = new PdfSubmitFormAction(CreateDictionary());
			action.Initialize();

			return action;
		}

		static PdfSubmitFormAction()
		{
			// Register the pdf value factory for this value
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary((PdfDictionary dictionary) => new PdfSubmitFormAction(dictionary)));
		}
		PdfSubmitFormAction(PdfDictionary dictionary) : base(dictionary)
		{
		}

		/// <exception cref="System.InvalidOperationException"><see cref="PdfAction.ActionType">PdfAction.ActionType</see> has already been initialized.</exception>
		internal override void Initialize()
		{
			// All entries (in PdfDictionary) must be created in-order so use this way to set item and do not change these
			this.SetActionType(PdfActionType.SubmitForm);
		}

        public override PdfActionType ActionType
        {
			get { return PdfActionType.SubmitForm; }
        }

		/// <summary>
		/// Gets or sets the URL to submit the form data to.
		/// </summary>
		/// <value>
		/// A file location or a web URL, or NULL illegal value.
		/// </value>
		/// <exception cref="System.ArgumentException"><paramref name="value"/> is an illegal object (e.g. not a valid URL).</exception>
		public string Url
		{
			get
			{
				return PdfFileSpecification.GetFileSpecificationString(dictionary[FEntryInfo]);
			}
			set
			{
				dictionary[FEntryInfo] = PdfFileSpecification.CreateUrl(value).Dictionary.AsSettable(false);
			}
		}

		public PdfFormDataFormat ExportFormat
		{
			get
			{
				// Flags are checked in priority order: SubmitPDF, then XFDF, then ExportFormat.
				// With none of them set, the format is FDF.
				if (HasFlag(PdfFormActionFlags.SubmitPDF))
				{
					return PdfFormDataFormat.PDF;
				}
				if (HasFlag(PdfFormActionFlags.XFDF))
				{
					return PdfFormDataFormat.XFDF;
				}
				if (HasFlag(PdfFormActionFlags.ExportFormat))
				{
					return PdfFormDataFormat.HTML;
				}

				// default format
				return PdfFormDataFormat.FDF;
			}
			set
			{
				// Comparing first avoids rewriting the flags. Each case clears the other two
				// format flags so that only one format is ever indicated.
				if (value != ExportFormat)
				{
					switch (value)
					{
						case PdfFormDataFormat.PDF: 
							SetFormActionFlag(PdfFormActionFlags.SubmitPDF, true);
							SetFormActionFlag(PdfFormActionFlags.XFDF, false);
							SetFormActionFlag(PdfFormActionFlags.ExportFormat, false);
							break;
						case PdfFormDataFormat.XFDF: 
							SetFormActionFlag(PdfFormActionFlags.SubmitPDF, false);
							SetFormActionFlag(PdfFormActionFlags.XFDF, true);
							SetFormActionFlag(PdfFormActionFlags.ExportFormat, false);
							break;
						case PdfFormDataFormat.HTML: 
							SetFormActionFlag(PdfFormActionFlags.SubmitPDF, false);
							SetFormActionFlag(PdfFormActionFlags.XFDF, false);
							SetFormActionFlag(PdfFormActionFlags.ExportFormat, true);
							break;
						// FDF is the absence of all three flags. If no other flags remain, this
						// removes the Flags entry.
						case PdfFormDataFormat.FDF:
							// FDF only
							SetFormActionFlag(PdfFormActionFlags.SubmitPDF, false);
							SetFormActionFlag(PdfFormActionFlags.XFDF, false);
							SetFormActionFlag(PdfFormActionFlags.ExportFormat, false);
							break;
					}
				}
			}
		}

		public PdfFormActionSelectedFieldCollection SelectedFields
		{
			get
			{
				if (selectedFields == null)
				{
					// Created lazily on first access and bound to this action's dictionary.
					selectedFields = new PdfFormActionSelectedFieldCollection(dictionary);
				}

				return selectedFields;
			}
		}

		public bool IncludeEmptyFields
		{
			get { return HasFlag(PdfFormActionFlags.IncludeNoValueFields); }
			set
			{
				if (IncludeEmptyFields != value)
				{
					SetFormActionFlag(PdfFormActionFlags.IncludeNoValueFields, value);
				}
			}
		}

		bool HasFlag(PdfFormActionFlags flag)
		{
			return EnumHelper.HasFlag((int)GetFlags(dictionary), (int)flag);
		}
		void SetFormActionFlag(PdfFormActionFlags flag, bool value)
		{
			SetFlags(dictionary, (PdfFormActionFlags)EnumHelper.SetFlag((int)GetFlags(dictionary), (int)flag, value));
		}

		internal static PdfFormActionFlags GetFlags(PdfDictionary dictionary)
		{
			// A missing Flags entry reads as None.
			PdfInteger flags = (PdfInteger)dictionary[FlagsEntryInfo];
			if (flags == null)
			{
				return PdfFormActionFlags.None;
			}
			else
			{
				return (PdfFormActionFlags)flags.Value;
			}
		}
		internal static void SetFlags(PdfDictionary dictionary, PdfFormActionFlags value)
		{
			// A zero value removes the entry instead of storing 0.
			dictionary[FlagsEntryInfo] = (value == 0) ? null : PdfInteger.Create((int)value);
		}
    }
}
