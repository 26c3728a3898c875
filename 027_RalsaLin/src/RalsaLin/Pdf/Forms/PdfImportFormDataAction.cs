using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Objects;
using System.Diagnostics;

namespace RalsaLin.Pdf.Forms
{
	/// <summary>
	/// Represents an action that imports field values from a file that is
	/// in Forms Data Format (FDF).
	/// </summary>
    sealed class PdfImportFormDataAction : PdfAction
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo(
			key: "F",
			type: PdfValueTypes.String | PdfValueTypes.Dictionary,
			modificationFlags: PdfObjectModificationFlags.Actions,
			introducedVersion: PdfVersion.PDF_1_0,
			options: PdfValueOptions.Required);

		/// <summary>
		/// The dictionary must get its action type set before use, which is done in Initialize.
		/// </summary>
		internal static PdfImportFormDataAction Create()
		{
			PdfImportFormDataAction action = new PdfImportFormDataAction(CreateDictionary());
			action.Initialize();
			return action;
		}

		/// <summary>
		/// Registers a factory so that dictionaries read from a file are wrapped as this action
		/// type.
		/// </summary>
		static PdfImportFormDataAction()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfImportFormDataAction(dictionary)));
		}

		PdfImportFormDataAction(PdfDictionary dictionary)
			: base(dictionary) { }

		internal override void Initialize()
		{
			SetActionType(PdfActionType.ImportFormData);
		}

		public override PdfActionType ActionType { get { return PdfActionType.ImportFormData; } }

		/// <summary>
		/// Gets or sets file path to the FDF file to import field values from.
		/// </summary>
		/// <exception cref="System.ArgumentNullException">
		/// <paramref name="value"/> is <b>null</b>.
		/// </exception>
		/// <exception cref="System.ArgumentException">
		/// <paramref name="value"/> has zero length or consists of whitespace characters only.
		/// </exception>
		/// <exception cref="System.UriFormatException">
		/// <paramref name="value"/> represents URL is in unrecognizable format.
		/// </exception>
		/// <exception cref="System.IO.FileNotFoundException">
		/// <paramref name="value"/> is a local file path and that file doesn't exist.
		/// </exception>
		/// <exception cref="System.NotSupportedException">
		/// <paramref name="value"/> is a local file path containing colon (':') that is not part of a volume identifier
		/// (e.g. 'C:\' in Windows).
		/// </exception>
		public string FilePath
		{
			// F may hold a plain string or a file specification dictionary; both are read back as
			// one string.
			get { return PdfFileSpecification.GetFileSpecificationString(dictionary[FEntryInfo]); }
			// Always writes a file specification dictionary, even when the value would fit in a
			// plain string.
			set { dictionary[FEntryInfo] = PdfFileSpecification.Create(value).Dictionary.AsSettable(); }
		}
	}
}
