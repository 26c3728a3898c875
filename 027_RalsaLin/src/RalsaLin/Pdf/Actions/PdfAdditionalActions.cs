/*
 * Treats one entry of a dictionary's AA sub-dictionary, chosen by the entryInfo passed in (such as
 * E, X, D, U, Fo or Bl), as the head of an action chain that PdfActionCollection walks. Reading
 * First returns null when either AA or the chosen entry is absent. Setting a value creates AA on
 * demand. Setting null removes the entry and drops AA once it is empty, so no empty AA dictionary
 * is left behind. RemoveMouseUp applies the same cleanup to the U entry of any dictionary without
 * needing an instance.
 */
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Actions
{
 /// <summary> 
 /// Defines a set of values that specify the conditions which implements
 /// additional actions (AA entry of an action's and interactive form field's dictionary).
 /// </summary>
 internal sealed class PdfAdditionalActions : IPdfActionProvider
 {
  private static readonly PdfDictionaryEntryInfo AAEntryInfo =
   new PdfDictionaryEntryInfo( "AA", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2, 
    PdfValueOptions.Optional );
  internal static readonly PdfDictionaryEntryInfo EEntryInfo =
   new PdfDictionaryEntryInfo( "E", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2,
    PdfValueOptions.Optional );
  internal static readonly PdfDictionaryEntryInfo XEntryInfo =
   new PdfDictionaryEntryInfo( "X", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2,
    PdfValueOptions.Optional );
  internal static readonly PdfDictionaryEntryInfo DEntryInfo =
   new PdfDictionaryEntryInfo( "D", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2,
    PdfValueOptions.Optional );
  internal static readonly PdfDictionaryEntryInfo UEntryInfo =
   new PdfDictionaryEntryInfo( "U", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2,
    PdfValueOptions.Optional );
  internal static readonly PdfDictionaryEntryInfo FoEntryInfo =
   new PdfDictionaryEntryInfo( "Fo", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2,
    PdfValueOptions.Optional );
  internal static readonly PdfDictionaryEntryInfo BlEntryInfo =
   new PdfDictionaryEntryInfo( "Bl", PdfValueTypes.Dictionary, 423, PdfVersion.PDF_1_2,
    PdfValueOptions.Optional );

  private readonly PdfDictionary dictionary;
  private readonly PdfDictionaryEntryInfo entryInfo;
  
  internal PdfAdditionalActions( PdfDictionary dictionary, PdfDictionaryEntryInfo entryInfo )
  {
   this.dictionary = dictionary;
   this.entryInfo = entryInfo;
  }

  /// <summary>
  /// Implements the provider head that PdfActionCollection reads and replaces through FirstAction.
  /// </summary>
  public PdfDictionary First
  {
   get
   {
    PdfDictionary dictionary = (PdfDictionary)this.dictionary[AAEntryInfo];
    return (PdfDictionary)(dictionary?[entryInfo]);
   }
   set
   {
    PdfDictionary dictionary = (PdfDictionary)this.dictionary[AAEntryInfo];
    if( value != null )
    {
     if( dictionary == null )
      this.dictionary[ AAEntryInfo ] = dictionary = PdfDictionary.Create();
     // The head is stored through AsSettable(false), the same form PdfAction uses when writing a
     // Next link.
     dictionary[entryInfo] = value.AsSettable( false );
    }
    else if( dictionary != null )
    {
     dictionary[entryInfo] = null;
     // AA is removed only when the cleared entry was its last one. Other trigger entries keep it
     // alive.
     if( dictionary.Count == 0 )
      this.dictionary[ AAEntryInfo ] = null;
    }
   }
  }

  /// <summary>
  /// The dictionary must not be null. A missing AA is simply left alone.
  /// </summary>
  public static void RemoveMouseUp( PdfDictionary/*!*/ dictionary )
  {
   PdfDictionary dictionaryAA = (PdfDictionary)dictionary[AAEntryInfo];
   if( dictionaryAA != null )
   {
    dictionaryAA[UEntryInfo] = null;
    if( dictionaryAA.Count == 0 )
     dictionary[AAEntryInfo] = null;
   }
  }
 }
}
