using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Actions
{
 /// <summary>
 /// Represents an action that opens another file and renders it fullscreen. 
 /// If a specified file cannot be found, the action behaves like <see cref="PdfGoToPageViewAction"/>. 
 /// </summary>
 internal sealed class PdfOpenFileAction : PdfAction
 {
  /// <summary>
  /// The new dictionary is indirect and its S is set to the open-file type.
  /// </summary>
  internal static PdfOpenFileAction Create()
  {
   PdfOpenFileAction action = new( CreateDictionary() );
   action.Initialize();
   return action;
  }

  private PdfOpenFileAction( PdfDictionary dictionary ) : base( dictionary )
  {}

  static PdfOpenFileAction()
  {
   PdfBasicCollection.RegisterAttachedObjectFactory( PdfObjectFactory.FromDictionary(
    (PdfDictionary dictionary) => new PdfOpenFileAction( dictionary )) );
  }
  
  internal override void Initialize() => SetActionType( PdfActionType.OpenFile );

  public override PdfActionType ActionType => PdfActionType.OpenFile;

  /// <summary>
  /// Gets or sets the file path.
  /// </summary>
  public string FilePath
  {
   // F may be a string or a file specification dictionary; the helper reads either form.
   get => PdfFileSpecification.GetFileSpecificationString( dictionary[FEntryInfo] );
   // Setting always writes a file specification dictionary, never a plain string.
   set => dictionary[FEntryInfo] = PdfFileSpecification.Create( value ).Dictionary.AsSettable( false );
  }
  
  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo( "F",
   PdfValueTypes.String | PdfValueTypes.Dictionary, 430, PdfVersion.PDF_1_0,
   PdfValueOptions.Optional );
 }
}
