/*
 * Shows the chain of actions that starts at a provider's First dictionary and continues through
 * each action's Next entry as an indexable list. Only the count is cached. Positional lookups walk
 * the chain from the head with Enumerator, so GetItem and IndexOfItem take linear time. Inserting
 * or removing rewires the Next link of the neighbouring action, or the provider's First for index
 * 0. It then adjusts the cached count and increments version, so any live enumerator throws on its
 * next step. Each Add method creates a fresh action, sets its main field and appends it at the
 * end.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Actions
{
 internal class PdfActionCollection : PdfCollection<PdfAction>
 {
  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  internal readonly IPdfActionProvider actionProvider;
  /// <summary>
  /// Null until first read, then cached and kept in step by the insert and remove helpers. Changes
  /// made to the chain outside this collection are not detected.
  /// </summary>
  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private int? count;
  /// <summary>
  /// Incremented on every structural change and compared by Enumerator to detect modification
  /// during iteration.
  /// </summary>
  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  private int version;

  /// <summary>
  /// No backing collection is passed, because items live as linked dictionaries. Source and the
  /// item conversion overrides therefore throw.
  /// </summary>
  internal PdfActionCollection( IPdfActionProvider actionProvider ) : base( null )
  {
   this.actionProvider = actionProvider;
  }

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  internal override PdfBasicCollection Source => throw new NotSupportedException();
  private protected override int ItemCount => CountInternal;
  private protected override int ItemsVersion => version;

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  internal int CountInternal
  {
   get
   {
    // The first read counts by walking the whole chain once. For example, First leading to A, then
    // A.Next to B, with B having no Next, caches 2.
    if( !count.HasValue )
    {
     count = 0;
     foreach( PdfAction action in this )
     {
      count++;
     }
    }
    return count.Value;
   }
   set => count = value;
  }

  [DebuggerBrowsable( DebuggerBrowsableState.Never )]
  internal PdfAction FirstAction
  {
   get => PdfAction.FromDictionary( actionProvider.First );
   // Assigning null clears the provider's head entry, which empties the chain.
   private set => actionProvider.First = value?.Dictionary;
  }

  public PdfGoToPageViewAction AddGoToPageView( PdfDestination destination )
  {
   PdfGoToPageViewAction action = PdfGoToPageViewAction.Create();
   action.Destination = destination;
   // An index equal to the count appends. With two actions, InsertItem(2) links the new action
   // after GetItem(1).
   Insert( CountInternal, action );
   return action;
  }

  public PdfGoToPageViewAction AddGoToPageView( string destinationName )
  {
   PdfGoToPageViewAction action = PdfGoToPageViewAction.Create();
   action.DestinationName = destinationName;
   Insert( CountInternal, action );
   return action;
  }

  public PdfGoToPageViewAction AddGoToPageView( PdfPage page, PdfDestinationViewType viewType,
   params double?[] parameters )
  {
   PdfGoToPageViewAction action = PdfGoToPageViewAction.Create();
   action.SetDestination( page, viewType, parameters);
   Insert( CountInternal, action );
   return action;
  }
  
  public PdfOpenFileAction AddOpenFile( string filePath )
  {
   PdfOpenFileAction action = PdfOpenFileAction.Create();
   action.FilePath = filePath;
   Insert( CountInternal, action );
   return action;
  }

  public PdfOpenWebLinkAction AddOpenWebLink( string url )
  {
   PdfOpenWebLinkAction action = PdfOpenWebLinkAction.Create();
   action.Url = url;
   Insert( CountInternal, action );
   return action;
  }
  
  public PdfSubmitFormAction AddSubmitForm( string url )
  {
   PdfSubmitFormAction action = PdfSubmitFormAction.Create();
   action.Url = url;
   Insert( CountInternal, action );
   return action;
  }

  public PdfResetFormAction AddResetForm()
  {
   PdfResetFormAction action = PdfResetFormAction.Create();
   Insert( CountInternal, action );
   return action;
  }

  public PdfImportFormDataAction AddImportFormData( string filePath )
  {
   PdfImportFormDataAction action = PdfImportFormDataAction.Create();
   action.FilePath = filePath;
   Insert( CountInternal, action );
   return action;
  }

  public PdfRunJavaScriptAction AddRunJavaScript( string javaScript )
  {
   PdfRunJavaScriptAction action = PdfRunJavaScriptAction.Create();
   action.JavaScript = javaScript;
   Insert( CountInternal, action );
   return action;
  }
  
  private protected override PdfAction ConvertItem( PdfBasicObject value ) => throw new NotSupportedException();

  private protected override PdfBasicObject ConvertBackItem( PdfAction item ) => throw new NotSupportedException();

  /// <summary>
  /// After the range check, enumerates from the head until the index matches. Index 2 takes three
  /// MoveNext calls.
  /// </summary>
  private protected override PdfAction GetItem( int index )
  {
   if( index < 0 || index >= CountInternal )
    throw new ArgumentOutOfRangeException( nameof( index ), index,
     Messages.ArgumentOutOfRange( 0, CountInternal - 1 ) );

   Enumerator enumerator = new Enumerator( this );
   while( enumerator.MoveNext() )
   {
    if( enumerator.Index == index )
     return enumerator.Current;
   }

   return null;
  }

  /// <summary>
  /// Replacement is a removal followed by an insertion at the same index, so version changes twice.
  /// </summary>
  private protected override void SetItem( int index, PdfAction item )
  {
   RemoveItem( index );
   InsertItem( index, item );
  }

  private protected override void InsertItem( int index, PdfAction item )
  {
   if( index < 0 || index > CountInternal )
    throw new ArgumentOutOfRangeException( nameof( index ), index,
     Messages.ArgumentOutOfRange( 0, CountInternal ) );
   if( item == null )
    throw new ArgumentNullException( nameof( item ) );

   if( index == 0 )
   {
    InsertActionFirst( item );
   }
   else
   {
    // The predecessor is looked up by a separate walk from the head before linking.
    InsertActionAfter( GetItem( index - 1 ), item );
   }
  }
  
  private protected override void RemoveItem( int index )
  {
   if( index < 0 || index >= CountInternal )
    throw new ArgumentOutOfRangeException( nameof( index ), index,
     Messages.ArgumentOutOfRange( 0, CountInternal - 1 ) );

   if( index == 0 )
   {
    RemoveActionFirst();
    return;
   }

   RemoveActionAfter( GetItem( index - 1 ) );
  }

  private protected override int IndexOfItem( PdfAction item )
  {
   Enumerator enumerator = new Enumerator( this );
   while( enumerator.MoveNext() )
   {
    // Reference comparison works because each dictionary carries a single attached wrapper, so the
    // same action always yields the same object.
    if( enumerator.Current == item )
     return enumerator.Index;
   }

   return -1;
  }

  private protected override IEnumerator<PdfAction> GetItemsEnumerator() => GetEnumerator();
  
  /// <summary>
  /// The old head is read before it is replaced, so it can become the new action's Next.
  /// </summary>
  private void InsertActionFirst( PdfAction newAction )
  {
   PdfAction firstAction = FirstAction;
   FirstAction = newAction;
   newAction.NextAction = firstAction;
   CountInternal++;
   version++;
  }

  /// <summary>
  /// If action was last, next is null and the new action becomes the tail.
  /// </summary>
  private void InsertActionAfter( PdfAction action, PdfAction newAction )
  {
   PdfAction next = action.NextAction;
   action.NextAction = newAction;
   newAction.NextAction = next;
   CountInternal++;
   version++;
  }
  
  /// <summary>
  /// RemoveItem's range check guarantees at least one action exists here.
  /// </summary>
  private void RemoveActionFirst()
  {
   PdfAction first = FirstAction;
   PdfAction second = first.NextAction;
   // Clearing the removed action's Next detaches it, so it no longer points into the chain.
   first.NextAction = null;
   FirstAction = second;
   CountInternal--;
   version++;
  }
  
  /// <summary>
  /// The caller passes the predecessor, whose Next is the action being unlinked. The removed
  /// action's own Next is cleared.
  /// </summary>
  private void RemoveActionAfter( PdfAction action )
  {
   PdfAction item = action.NextAction;
   PdfAction next = item.NextAction;
   item.NextAction = null;
   action.NextAction = next;
   CountInternal--;
   version++;
  }

  public Enumerator GetEnumerator() => new Enumerator( this );
  
  /// <summary>
  /// Supports a simple iteration over a <see cref="PdfActionCollection"/> object.
  /// </summary>
  /// <exclude />
  public struct Enumerator : IEnumerator<PdfAction>, IDisposable, IEnumerator
  {
   [DebuggerBrowsable( DebuggerBrowsableState.Never )]
   private readonly PdfActionCollection collection;
   [DebuggerBrowsable( DebuggerBrowsableState.Never )]
   private readonly int version;
   [DebuggerBrowsable( DebuggerBrowsableState.Never )]
   private int index;
   [DebuggerBrowsable( DebuggerBrowsableState.Never )]
   private PdfAction current;
   
   internal Enumerator( PdfActionCollection collection )
   {
    this.collection = collection;
    version = collection.ItemsVersion;
    index = -1;
    current = null;
   }

   [DebuggerBrowsable( DebuggerBrowsableState.Never )]
   internal int Index => index;

   public PdfAction Current => current;

   public bool MoveNext()
   {
    // Any insert or remove since this enumerator was created makes every further step fail.
    if( version != collection.ItemsVersion )
     throw new InvalidOperationException( "The collection was modified after the enumerator was created." );
    
    // A null current means either not started (index -1) or already past the end, where MoveNext
    // keeps returning false.
    if( current == null )
    {
     if( index == -1 )
     {
      current = collection.FirstAction;
     }
     else
     {
      return false;
     }
    }
    else
     current = current.NextAction;
    
    // The index also advances on the step that runs off the end. With two actions, the third
    // MoveNext sets index to 2 and returns false, which is the state the non-generic Current
    // rejects.
    index++;
    return current != null;
   }
   
   public void Dispose() { }

   [DebuggerBrowsable( DebuggerBrowsableState.Never )]
   object IEnumerator.Current
   {
    get
    {
     // Index equals the count only after MoveNext has returned false at the end.
     if( index == -1 || index == collection.Count )
      throw new InvalidOperationException( 
       "The enumerator is positioned before the first element of the collection or after the last element." );

     return Current;
    }
   }

   /// <summary>
   /// Reset also refuses to run if the collection changed, then returns to the before-start state.
   /// </summary>
   void IEnumerator.Reset()
   {
    if( version != collection.ItemsVersion )
     throw new InvalidOperationException( "The collection was modified after the enumerator was created." );

    index = -1;
    current = null;
   }
  }
 }
}
