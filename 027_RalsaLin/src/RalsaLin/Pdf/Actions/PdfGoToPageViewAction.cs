using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Actions
{
 /// <summary>
 /// Represents an action that changes the view to a specified destination (page, location, and magnification factor).
 /// </summary>
 internal sealed class PdfGoToPageViewAction : PdfAction
 {
  /// <summary>
  /// New actions get their own indirect dictionary and have S set to GoTo-page-view.
  /// </summary>
  internal static PdfGoToPageViewAction Create()
  {
   PdfGoToPageViewAction action = new( CreateDictionary() );
   action.Initialize();
   return action;
  }

  private PdfGoToPageViewAction( PdfDictionary dictionary ) : base( dictionary )
  {}

  /// <summary>
  /// Registers the factory used by GetOrCreateAttachedObject to wrap existing dictionaries.
  /// </summary>
  static PdfGoToPageViewAction()
  {
   PdfBasicCollection.RegisterAttachedObjectFactory( PdfObjectFactory.FromDictionary(
    (PdfDictionary dictionary) => new PdfGoToPageViewAction( dictionary )) );
  }
  
  internal override void Initialize() => SetActionType( PdfActionType.GoToPageView );

  public override PdfActionType ActionType => PdfActionType.GoToPageView;
  
  /// <summary>
  /// Gets or sets a destination to be displayed. 
  /// </summary>
  /// <remarks>
  /// <para>
  /// Some viewers may support views that retain the current zoom factor,
  /// the reading position within the current page, or both;
  /// this can be achieved by using one of the special fit views
  /// (see <see cref="PdfDestinationViewType"/>).
  /// </para>
  /// </remarks>
  public PdfDestination Destination
  {
   // A name or string is resolved through the owning document, if any; an array is read as an
   // explicit destination; any other object gives null.
   get
   {
    PdfBasicObject destinationObject = dictionary[DEntryInfo];
    switch( destinationObject?.ObjectType )
    {
     case PdfBasicObjectType.Name:
     case PdfBasicObjectType.String:
      return PdfDestination.FromNameOrString( destinationObject,
       (PdfDocument)dictionary.Root?.AttachedObject );
     case PdfBasicObjectType.Array:
      return PdfDestination.FromArray( (PdfArray)destinationObject );
     default: 
      return null;
    }
   }
   set
   {
    if( value == null )
     throw new ArgumentNullException( nameof( value ) );
    // Null is rejected because D is required.
    dictionary[DEntryInfo] = value.array.AsSettable( true );
   }
  }

  /// <summary>
  /// Gets or sets the destination name.
  /// </summary>
  public string DestinationName
  {
   // Returns the name or byte-encoded string held in D, and null when D holds an explicit
   // destination array.
   get
   {
    PdfBasicObject destinationObject = dictionary[DEntryInfo];
    switch( destinationObject?.ObjectType )
    {
     case PdfBasicObjectType.Name: return destinationObject.ToString();
     case PdfBasicObjectType.String: return ((PdfString)destinationObject).ToString( PdfEncoding.Byte );
     default: 
      return null;
    }
   }
   set
   {
    if( value == null )
     throw new ArgumentNullException( nameof( value ) );
    // Always stored as a byte-encoded literal string, even if read back earlier as a name.
    dictionary[DEntryInfo] = PdfString.Create( value, PdfEncoding.Byte, PdfStringForm.Literal );
   }
  }

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  internal PdfBasicObject DestinationNameObject
  {
   // Gives the raw name or string object of D for lookups, or null for an array.
   get
   {
    PdfBasicObject destinationObject = dictionary[DEntryInfo];
    switch( destinationObject?.ObjectType )
    {
     case PdfBasicObjectType.Name:
     case PdfBasicObjectType.String:
      return destinationObject;
     default:
      return null;
    }
   }
  }

  /// <summary>
  /// Sets the destination.
  /// </summary>
  /// <param name="page">The <see cref="PdfPage"/> value which represents the page of the document to be displayed.</param>
  /// <param name="viewType">The destination view type.</param>
  /// <param name="parameters">Required and optional parameters.</param> 
  /// <returns>A <see cref="PdfDestination"/> value which represents the destination.</returns>
  public PdfDestination SetDestination( PdfPage page, 
   PdfDestinationViewType viewType, params double?[] parameters )
  {
   // Builds the destination first, then assigns it, which replaces any name previously in D.
   PdfDestination destination = PdfDestination.Create();
   destination.Page = page;
   destination.SetView( viewType, parameters );

   Destination = destination;
   return destination;
  }

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo( "D",
   PdfValueTypes.Name | PdfValueTypes.String | PdfValueTypes.Array, 426, PdfVersion.PDF_1_0, 
   PdfValueOptions.Required );
 }
}
