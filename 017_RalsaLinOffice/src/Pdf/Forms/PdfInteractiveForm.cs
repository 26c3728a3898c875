/*
 * Wraps the document's interactive form dictionary, found through the catalog entry named by
 * PdfDocument.AcroFormEntryInfo. Typed properties read entries through GetProviderDictionary and
 * return defaults when no dictionary is attached, and they write through
 * SetProviderDictionaryEntry. Fields and FieldObjects are created lazily over the Fields array.
 * The public import and export overloads all lead to the private ImportData and ExportData, which
 * open the file when no stream is given, choose the format, and hand the work to
 * PdfFormDataImporter or PdfFormDataExporter. The form also tracks one pending signature field and
 * its signer, which InvalidateSignatureFlags uses when it recomputes SigFlags.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Forms
{
	internal sealed class PdfInteractiveForm : PdfObject, IPdfFieldGroupOrInteractiveForm
	{
		#region Dictionary Entry Infos

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo NeedAppearancesEntryInfo = new PdfDictionaryEntryInfo( "NeedAppearances", PdfValueTypes.Boolean, 439, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo SigFlagsEntryInfo = new PdfDictionaryEntryInfo( "SigFlags", PdfValueTypes.Number, 439, PdfVersion.PDF_1_3, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo DREntryInfo = new PdfDictionaryEntryInfo( "DR", PdfValueTypes.Dictionary, 439, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo DAEntryInfo = new PdfDictionaryEntryInfo( "DA", PdfValueTypes.String, 439, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo QEntryInfo = new PdfDictionaryEntryInfo( "Q", PdfValueTypes.Number, 439, PdfVersion.PDF_1_0, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private static readonly PdfDictionaryEntryInfo XFAEntryInfo = new PdfDictionaryEntryInfo( "XFA", PdfValueTypes.Array | PdfValueTypes.Stream, 439, PdfVersion.PDF_1_5, PdfValueOptions.Optional );

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal static readonly PdfDictionaryEntryInfo FieldsEntryInfo = new PdfDictionaryEntryInfo( "Fields", PdfValueTypes.Array, 439, PdfVersion.PDF_1_0, PdfValueOptions.Required );

		#endregion

		#region Fields

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly IPdfDictionaryProvider dictionaryProvider;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfFieldCollection fields;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private PdfFieldObjectCollection fieldObjects;

		#endregion

		#region Properties

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfDocument Document { get; }

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfSignatureField PendingSignatureField { get; private set; }

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal IPdfSigner PendingSigner { get; private set; }

		#endregion

		#region Init

		internal PdfInteractiveForm( PdfDocument document, IPdfDictionaryProvider dictionaryProvider )
		{
			this.Document = document;
			this.dictionaryProvider = dictionaryProvider;

			// value.Direct resolves an indirect reference first. If the catalog entry is missing
			// or is not a dictionary, nothing is attached, and the getters fall back to their
			// defaults.
			if( document.CatalogDictionary.TryGetValue( PdfDocument.AcroFormEntryInfo.Key, out PdfBasicObject value ) && ( value = value.Direct ).ObjectType == PdfBasicObjectType.Dictionary )
			{
				this.AttachProviderDictionary( ( PdfDictionary ) value );
			}
		}

		internal override void Initialize()
		{
			// Fields is the only required entry, so a new form starts with an empty array.
			FieldsEntry = PdfArray.Create();
		}

		#endregion

		#region IPdfObject Overrides

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal override IPdfDictionaryProvider DictionaryProvider => this.dictionaryProvider;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal override PdfBasicCollection Source => this.dictionaryProvider.Dictionary;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal override PdfDictionary Dictionary => this.dictionaryProvider.Dictionary;

		#endregion

		#region Properties

		/// <summary>
		/// Gets collection of root form fields in this form.
		/// </summary>
		public PdfFieldCollection Fields => this.fields ?? ( this.fields = new PdfFieldCollection( this ) );

		/// <summary>
		/// Reads and writes the same Fields entry of this form through an array provider, instead
		/// of keeping a separate copy.
		/// </summary>
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfFieldObjectCollection FieldObjects => this.fieldObjects ?? ( this.fieldObjects = new PdfFieldObjectCollection( this, PdfArrayProvider.Create( ( PdfObject ) this, FieldsEntryInfo ) ) );

		/// <summary>
		/// Gets or sets whether viewer application should generate field appearances when it opens the document.
		/// </summary>
		public bool NeedAppearances
		{
			get => this.GetProviderDictionary()?.GetValue<PdfBoolean>( NeedAppearancesEntryInfo )?.Value ?? false;
			// CreateTrueOrNull removes the entry for false, which the getter already reads as
			// false when the entry is absent.
			set => this.SetProviderDictionaryEntry( NeedAppearancesEntryInfo, PdfBoolean.CreateTrueOrNull( value ) );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfSignatureFlags SignatureFlags
		{
			get => ( PdfSignatureFlags ) ( this.GetProviderDictionary()?.GetValue<PdfInteger>( SigFlagsEntryInfo )?.Value ?? 0 );
			// None removes the entry, and the getter turns a missing entry back into 0, which is
			// None.
			set => this.SetProviderDictionaryEntry( SigFlagsEntryInfo, value != PdfSignatureFlags.None ? PdfInteger.Create( ( int ) value ) : null );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfContentResources DefaultResources
		{
			// The DR dictionary is resolved to its attached PdfContentResources, which is created
			// on first access.
			get => ( ( PdfDictionary ) this.GetProviderDictionary()?[ DREntryInfo ] )?.GetOrCreateAttachedObject<PdfContentResources>();
			set => this.SetProviderDictionaryEntry( DREntryInfo, value != null ? value.Dictionary.AsSettable() : null );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfArray FieldsEntry
		{
			get => this.GetProviderDictionary()?.GetValue<PdfArray>( FieldsEntryInfo );
			set => this.SetProviderDictionaryEntry( FieldsEntryInfo, value );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfString DAEntry
		{
			get => ( PdfString ) this.GetProviderDictionary()?[ DAEntryInfo ];
			set => this.SetProviderDictionaryEntry( DAEntryInfo, value );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal int? QEntry
		{
			get => this.GetProviderDictionary()?.GetValue<PdfInteger>( QEntryInfo )?.Value;
			set => this.SetProviderDictionaryEntry( QEntryInfo, PdfInteger.Create( value ) );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal PdfBasicContainer XFAEntry
		{
			get => ( PdfBasicContainer ) this.GetProviderDictionary()?[ XFAEntryInfo ];
			set => this.SetProviderDictionaryEntry( XFAEntryInfo, value );
		}

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfFieldGroup IPdfFieldGroupOrInteractiveForm.Parent => null;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		PdfInteractiveForm IPdfFieldGroupOrInteractiveForm.Form => this;

		#endregion

		#region Methods

		internal void ImportData( string path ) => ImportData( null, path );
		/// <summary>
		/// The null check is needed here because the private overload treats a null stream as a
		/// request to open path, which would otherwise throw for the path argument.
		/// </summary>
		internal void ImportData( Stream stream )
		{
			if( stream == null )
			{
				throw new System.ArgumentNullException( nameof( stream ) );
			}
			ImportData( stream, null );
		}

		/// <summary>
		/// The format comes from the file extension, so a path without .fdf or .xfdf is rejected by
		/// DetectFormat.
		/// </summary>
		public void ExportData( string path ) => ExportData( null, path, DetectFormat( path ) );
		internal void ExportData( string path, PdfFormDataFormat format ) => ExportData( null, path, format );
		public void ExportData( Stream stream, PdfFormDataFormat format )
		{
			if( stream == null )
			{
				throw new System.ArgumentNullException( nameof( stream ) );
			}
			ExportData( stream, null, format );
		}

		/// <summary>
		/// Only a stream opened here from path is disposed by the using block. A stream supplied by
		/// the caller is left open.
		/// </summary>
		private void ImportData( Stream stream, string path )
		{
			if( stream == null )
			{
				if( path == null )
				{
					throw new System.ArgumentNullException( nameof( path ) );
				}
				using( stream = File.OpenRead( path ) )
				{
					PdfFormDataImporter.Create( this, stream, DetectFormat( stream ) ).ImportData();
				}
			}
			else
			{
				PdfFormDataImporter.Create( this, stream, DetectFormat( stream ) ).ImportData();
			}
		}

		/// <summary>
		/// Reads the first 5 characters, skipping a byte order mark because detection is on. For
		/// example, "%FDF-1.2" gives FDF, "&lt;?xml ..." or "&lt;xfdf ..." gives XFDF, and fewer
		/// than 5 matching characters throws. Position is reset because the reader buffers ahead of
		/// those characters, and the importer must start at the beginning, so the stream must be
		/// seekable. The reader is not disposed, so the stream stays open.
		/// </summary>
		private static PdfFormDataFormat DetectFormat( Stream stream )
		{
			var startPosition = stream.Position;
			var reader = new StreamReader( stream, true );
			var dataBuffer = new char[ 5 ];
			var data = new string( dataBuffer, 0, reader.Read( dataBuffer, 0, dataBuffer.Length ) );
			PdfFormDataFormat result;
			if( data.StartsWith( "%FDF-", StringComparison.Ordinal ) )
			{
				result = PdfFormDataFormat.FDF;
			}
			else if( data.StartsWith( "<?xml", StringComparison.Ordinal ) || data.StartsWith( "<xfdf", StringComparison.Ordinal ) )
			{
				result = PdfFormDataFormat.XFDF;
			}
			else
			{
				throw new InvalidDataException( "Stream is not in FDF or XFDF format." );
			}
			stream.Position = startPosition;
			return result;
		}

		/// <summary>
		/// The match ignores case. For example, "form.Xfdf" gives XFDF, "form" throws the missing
		/// extension error, and "form.txt" throws the unsupported extension error.
		/// </summary>
		private static PdfFormDataFormat DetectFormat( string path )
		{
			var extension = Path.GetExtension( path );
			if( string.IsNullOrEmpty( extension ) )
			{
				throw new System.ArgumentException( $"File extension must be specified in {nameof( PdfInteractiveForm )}.{nameof( ExportData )} method overload that doesn't accept {nameof( PdfFormDataFormat )} parameter. If you don't want to specify file extension use {nameof( PdfInteractiveForm )}.{nameof( ExportData )} method overload that accepts {nameof( PdfFormDataFormat )} parameter.", nameof( path ) );
			}
			switch( extension.ToUpperInvariant() )
			{
				case ".FDF":
					return PdfFormDataFormat.FDF;
				case ".XFDF":
					return PdfFormDataFormat.XFDF;
			}
			throw new System.ArgumentException( $"File extension is either not supported or not recognized. To specify file format explicitly, use {nameof( PdfInteractiveForm )}.{nameof( ExportData )} method overload that accepts {nameof( PdfFormDataFormat )} parameter.", nameof( path ) );
		}

		private void ExportData( Stream stream, string path, PdfFormDataFormat format )
		{
			if( stream == null )
			{
				if( path == null )
				{
					throw new System.ArgumentNullException( nameof( path ) );
				}
				// File.Create overwrites any existing file at path, and the using block closes it
				// after the export.
				using( stream = File.Create( path ) )
				{
					PdfFormDataExporter.Create( this, stream, format ).ExportData();
				}
			}
			else
			{
				PdfFormDataExporter.Create( this, stream, format ).ExportData();
			}
		}

		/// <summary>
		/// Only root fields are scanned. Any signature field sets SignaturesExist, and the first
		/// signature field with a value that is not the pending field adds AppendOnly and ends the
		/// loop. For example, if only the pending field has a value, the result is SignaturesExist
		/// alone. The entry is written only when the result differs from the stored flags.
		/// </summary>
		internal void InvalidateSignatureFlags()
		{
			var flags = PdfSignatureFlags.None;
			foreach( var field in this.Fields )
			{
				if( field.FieldType == PdfFieldType.Signature )
				{
					flags = PdfSignatureFlags.SignaturesExist;
					if( field.Value != null && field != PendingSignatureField )
					{
						flags |= PdfSignatureFlags.AppendOnly;
						break;
					}
				}
			}
			if( flags != SignatureFlags )
			{
				SignatureFlags = flags;
			}
		}

		/// <summary>
		/// A null field clears both the field and the signer. A non-null field throws while any
		/// field is pending, even if it is the same field, so a pending signature must be cleared
		/// before another is set.
		/// </summary>
		internal void SetPendingSignature( PdfSignatureField signatureField, IPdfSigner signer )
		{
			if( signatureField != null )
			{
				if( PendingSignatureField != null )
				{
					throw new System.InvalidOperationException( Messages.SigningAlreadyInProgress( PendingSignatureField.Name ) );
				}
				PendingSignatureField = signatureField;
				PendingSigner = signer;
			}
			else
			{
				PendingSignatureField = null;
				PendingSigner = null;
			}
		}

		#endregion
	}
}
