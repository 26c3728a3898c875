/*
 * Wraps an action dictionary whose type is ImportFormData and whose required F entry names the
 * file that form data is imported from. Create builds a fresh dictionary and calls Initialize to
 * stamp the action type. The static constructor registers a factory so that existing dictionaries
 * are wrapped through the private constructor. FilePath accepts F as either a string or a file
 * specification dictionary, but it always writes a dictionary.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfImportFormDataAction : PdfAction
	{
		#region Dictionary Entry Infos

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo( "F", PdfValueTypes.String | PdfValueTypes.Dictionary, 464, PdfVersion.PDF_1_0, PdfValueOptions.Required );

		#endregion

		#region Init

		internal static new PdfImportFormDataAction Create()
		{
			var result = new PdfImportFormDataAction( CreateDictionary() );
			result.Initialize();
			return result;
		}

		static PdfImportFormDataAction()
		{
			// Registers the factory when the type is first used, which lets dictionaries read from
			// a document be turned into this wrapper.
			PdfBasicCollection.RegisterAttachedObjectFactory( PdfObjectFactory.FromDictionary( dictionary => new PdfImportFormDataAction( dictionary ) ) );
		}

		private PdfImportFormDataAction( PdfDictionary dictionary )
			: base( dictionary )
		{
		}

		internal override void Initialize()
		{
			SetActionType( PdfActionType.ImportFormData );
		}

		#endregion

		#region Properties

		/// <summary>
		/// Gets type of this action.
		/// </summary>
		public override PdfActionType ActionType => PdfActionType.ImportFormData;

		/// <summary>
		/// Gets or sets full path to an FDF file from which the action is to import form data.
		/// </summary>
		public string FilePath
		{
			get => PdfFileSpecification.GetFileSpecificationString( this.dictionary[ FEntryInfo ] );
			// The path is wrapped in a new file specification, and its dictionary is stored in F
			// rather than a bare string.
			set => this.dictionary[ FEntryInfo ] = PdfFileSpecification.Create( value ).Dictionary.AsSettable();
		}

		#endregion
	}
}
