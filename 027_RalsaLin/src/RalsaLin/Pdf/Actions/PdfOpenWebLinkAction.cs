/*
 * Wraps an action that resolves a URI, stored under the URI key. Create builds a fresh indirect
 * dictionary and writes the type name through Initialize. The static constructor registers a
 * factory, so GetOrCreateAttachedObject can wrap a dictionary loaded from a file with this type.
 * Url reads and writes the URI entry as an ASCII literal string.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Actions
{
 /// <summary>
 /// Represents an action that resolves a specified Uniform Resource Identifier.
 /// </summary>
 /// <remarks>
 /// The action type is <see cref="PdfActionType.OpenWebLink"/>.
 /// </remarks>
 internal sealed class PdfOpenWebLinkAction : PdfAction
 {
  internal static PdfOpenWebLinkAction Create()
  {
   PdfOpenWebLinkAction action = new( CreateDictionary() );
   action.Initialize();
   return action;
  }

  private PdfOpenWebLinkAction( PdfDictionary dictionary ) : base( dictionary )
  {}

  /// <summary>
  /// The registration lets PdfAction.FromDictionary produce this type for an existing dictionary
  /// through GetOrCreateAttachedObject.
  /// </summary>
  static PdfOpenWebLinkAction()
  {
   PdfBasicCollection.RegisterAttachedObjectFactory( PdfObjectFactory.FromDictionary(
    (PdfDictionary dictionary) => new PdfOpenWebLinkAction( dictionary )) );
  }
  
  internal override void Initialize() => SetActionType( PdfActionType.OpenWebLink );

  public override PdfActionType ActionType => PdfActionType.OpenWebLink;

  /// <summary>
  /// Gets or sets the Uniform Resource Identifier.
  /// </summary>
  public string Url
  {
   get => dictionary.GetValue<PdfString>( URIEntryInfo ).ToString( PdfEncoding.ASCII );
   set
   {
    // Null and empty values are both rejected, so a value set through this property is never
    // empty.
    if( string.IsNullOrEmpty( value ) )
     throw new ArgumentException( "Argument cannot be null or empty." );
    dictionary[URIEntryInfo] = PdfString.Create( value, PdfEncoding.ASCII, PdfStringForm.Literal );
   }
  }

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private static readonly PdfDictionaryEntryInfo URIEntryInfo =
   new PdfDictionaryEntryInfo( "URI", PdfValueTypes.String, 432, PdfVersion.PDF_1_0, 
    PdfValueOptions.Required );
 }
}
