/*
 * Wraps a PDF action dictionary in a typed object and ties the two together both ways. The
 * constructor stores the dictionary and sets its AttachedObject to the wrapper, so FromDictionary
 * returns that same wrapper on later lookups instead of building a second one. For a dictionary
 * with no wrapper yet, FromDictionary reads the S name and picks the matching subclass. Types it
 * does not map get the unknown-action type. New actions start from CreateDictionary and record
 * their type with SetActionType. The Next entry chains actions into a singly linked list, which
 * NextAction reads and writes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Actions
{
 /// <summary>
 /// Represents an action that can be performed when the operator opens or closes a document, 
 /// a page, or a form field, or clicks on an annotation or form field.
 /// </summary>
 internal abstract class PdfAction : PdfObject
 {
  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private protected readonly PdfDictionary dictionary;

  internal sealed override PdfBasicCollection Source => dictionary;
  internal sealed override PdfDictionary Dictionary => dictionary;

  public abstract PdfActionType ActionType { get; }

  internal static PdfAction FromDictionary( PdfDictionary dictionary )
  {
   if( dictionary == null )
    return null;
   
   if( dictionary.AttachedObject != null ) // The action may already be created when the document loads.
    return (PdfAction)dictionary.AttachedObject;

   switch( GetActionType( dictionary ) )
   {
    case PdfActionType.GoToPageView: return dictionary.GetOrCreateAttachedObject<PdfGoToPageViewAction>();
    case PdfActionType.OpenFile: return dictionary.GetOrCreateAttachedObject<PdfOpenFileAction>();
    case PdfActionType.OpenWebLink: return dictionary.GetOrCreateAttachedObject<PdfOpenWebLinkAction>();
    case PdfActionType.SubmitForm: return dictionary.GetOrCreateAttachedObject<PdfSubmitFormAction>();
    case PdfActionType.ResetForm: return dictionary.GetOrCreateAttachedObject<PdfResetFormAction>();
    case PdfActionType.ImportFormData: return dictionary.GetOrCreateAttachedObject<PdfImportFormDataAction>();
    case PdfActionType.RunJavaScript: return dictionary.GetOrCreateAttachedObject<PdfRunJavaScriptAction>();
    // Reached for any S value not listed above, so a dictionary always yields some wrapper and
    // never null.
    default: 
     return dictionary.GetOrCreateAttachedObject<PdfUnknownAction>();
   }
  }

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private static readonly PdfDictionaryEntryInfo SEntryInfo =
   new PdfDictionaryEntryInfo( "S", PdfValueTypes.Name, 422, PdfVersion.PDF_1_0, PdfValueOptions.Required );

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private static readonly PdfDictionaryEntryInfo NextEntryInfo =
   new PdfDictionaryEntryInfo( "Next", PdfValueTypes.Dictionary | PdfValueTypes.Array, 422, PdfVersion.PDF_1_2, 
    PdfValueOptions.Optional );

  /// <summary>
  /// Registers the new dictionary as an indirect object before returning it, so other dictionaries
  /// can link to it by reference.
  /// </summary>
  private protected static PdfDictionary CreateDictionary()
  {
   PdfDictionary dictionary = PdfDictionary.Create(3);
   PdfIndirectObject.Create( dictionary );
   return dictionary;
  }

  private protected PdfAction( PdfDictionary dictionary )
  {
   this.dictionary = dictionary;
   // Attaching the wrapper here is what lets FromDictionary and GetOrCreateAttachedObject return
   // this instance for the same dictionary later.
   this.dictionary.AttachedObject = this;
  }

  private protected void SetActionType( PdfActionType value ) => dictionary[SEntryInfo] = PdfEnum.GetName( value );

  /// <summary>
  /// A missing or unrecognised S name falls back to the enum's default value through
  /// GetValueOrDefault.
  /// </summary>
  private protected static PdfActionType GetActionType( PdfDictionary dictionary ) => 
   PdfEnum.GetEnum<PdfActionType>( (PdfName)dictionary[SEntryInfo] ).GetValueOrDefault();

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  internal PdfAction NextAction
  {
   get 
   {
    // Next may also hold an array, but only a dictionary is followed; an array or a missing entry
    // gives null here.
    PdfDictionary dictionary = this.dictionary[NextEntryInfo] as PdfDictionary;
    return dictionary != null ? PdfAction.FromDictionary( dictionary ) : null;
   }
   // Assigning null writes null to Next, which ends the chain at this action.
   set => dictionary[NextEntryInfo] = value?.Dictionary.AsSettable( false );
  }
 }
}
