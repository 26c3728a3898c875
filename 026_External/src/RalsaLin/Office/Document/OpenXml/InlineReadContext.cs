/*
 * Declares an internal sealed context that is built from a DocumentModel and a BlockReadContext
 * and keeps its working state in the fields at the end of the class. That state is two stacks of
 * small immutable structs, a current inline list, a current InlinesPosition value and a
 * StringBuilder. Every method and property accessor here, including the struct constructors and
 * the static constructor, is marked MethodImpl with NoInlining, so each call stays a separate
 * frame in stack traces and profilers.
 */
#region

using RalsaLin.Office.Document.StyleImplementation;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using System.Text;

#endregion

namespace RalsaLin.Office.Document.OpenXml
{
  internal sealed class InlineReadContext
  {
    #region Construction

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public InlineReadContext ( DocumentModel document , BlockReadContext blockContext )
    {
    }

    #endregion

    public Int32 NextInlineIndex
    {
      [MethodImpl ( MethodImplOptions .NoInlining )]
      get
      {
        return 0;
      }
    }

    public Int32 InlineStackLevel
    {
      [MethodImpl ( MethodImplOptions .NoInlining )]
      get
      {
        return 0;
      }
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public Inline GetInline ( int index )
    {
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public Inline GetLastInline ( )
    {
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void SetCharacterFormat ( CharacterFormat newFormat )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private Boolean IsEqualToCurrentFormat ( CharacterFormat newFormat )
    {
      return true;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private void ResetText ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private void ResetCharacterFormat ( CharacterFormat newFormat )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AppendText ( String text )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AppendCharacter ( Char ch )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AppendInstructionText ( String text )
    {
    }


    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AddHigherLevelInline ( Inline inline , Boolean addToNextParagraph )
    {
    }
    
    [MethodImpl ( MethodImplOptions .NoInlining )]
    private Int32 GetOrphanBookmarkStartIndex ( String name )
    {
      return 0;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private void AddOrphanInlines ( InlineCollection destinationInlines )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AddRemainingOrphanInlines ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void EndTableRow ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AddInline ( Inline inline )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AddHyperlink ( Hyperlink hyperlink )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void EndHyperlink ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private void RemoveLastHyperlinkIfEmpty ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AddSymbol ( String symbol , String fontName )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void AddSpecialCharacter ( SpecialCharacterType specialCharacterType )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void EndRun ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private void PushInlines ( InlinesPosition newInlinesPosition , IList<Inline> newInlines )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private void PopInlines ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public Paragraph BeginParagraph ( )
    {
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void EndParagraph ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void BeginTable ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void BeginInlineContentElement ( InlineCollection elementInlines )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void EndInlineContentElement ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void BeginField ( Boolean isDirty , FormFieldData formData , String customData )
    {
    }

    /// <summary>
    /// All three out parameters are assigned before the return, because C# requires every out
    /// parameter to be definitely assigned on each path that returns normally.
    /// </summary>
    [MethodImpl ( MethodImplOptions .NoInlining )]
    private static Boolean TryGetFirstFieldInstructionWord (
      IList<Inline> instructionInlines , out String firstWord , out Int32 firstWordEndRunIndex ,
      out Int32 firstWordEndTextLength )
    {
      firstWord = null;
      firstWordEndRunIndex = 0;
      firstWordEndTextLength = 0;
      return true;
    }

    /// <summary>
    /// This static overload receives the document, the instruction inlines and the field entry as
    /// arguments, so it reads no instance state. The instance overload further down takes only the
    /// out parameter.
    /// </summary>
    [MethodImpl ( MethodImplOptions .NoInlining )]
    private static Field CreateField (
      DocumentModel document , IList<Inline> instructionInlines ,
      FieldStackEntry fieldStackEntry , out BookmarkStart beginningBookmarkStart )
    {
      beginningBookmarkStart = null;
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private static BookmarkStart GetAndRemoveBeginningBookmarkStart ( IList<Inline> instructionInlines )
    {
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private Field CreateField ( out BookmarkStart beginningBookmarkStart )
    {
      beginningBookmarkStart = null;
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    private Field CreateFieldAndPopInstructionInlines ( )
    {
      return null;
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void SeparateField ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void EndField ( )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void SetPreservedInlineFormat ( PreservedInline preservedInline )
    {
    }

    [MethodImpl ( MethodImplOptions .NoInlining )]
    public void StartTrial ( )
    {
    }

    #region Nested type: FieldStackEntry

    /// <summary>
    /// Value type whose four fields are readonly and set once in the constructor. Pushing an entry
    /// onto a Stack&lt;FieldStackEntry&gt; stores a copy, so later changes to the caller's
    /// variables do not reach the stored entry.
    /// </summary>
    private struct FieldStackEntry
    {
      private readonly Boolean isDirty;
      private readonly FormFieldData formData;
      private readonly String customData;
      private readonly CharacterFormat format;

      /// <summary>
      /// Each field is assigned from the matching parameter, so the entry holds exactly the dirty
      /// flag, form data, custom data and character format passed in.
      /// </summary>
      [MethodImpl ( MethodImplOptions .NoInlining )]
      public FieldStackEntry (
        Boolean isDirty , FormFieldData formData , String customData , CharacterFormat format )
      {
        this.isDirty = isDirty;
        this.formData = formData;
        this.customData = customData;
        this.format = format;
      }

      public Boolean IsDirty
      {
        [MethodImpl ( MethodImplOptions .NoInlining )]
        get
        {
          return true;
        }
      }

      public FormFieldData FormData
      {
        [MethodImpl ( MethodImplOptions .NoInlining )]
        get
        {
          return null;
        }
      }

      public String CustomData
      {
        [MethodImpl ( MethodImplOptions .NoInlining )]
        get
        {
          return null;
        }
      }

      public CharacterFormat Format
      {
        [MethodImpl ( MethodImplOptions .NoInlining )]
        get
        {
          return null;
        }
      }
    }

    #endregion

    #region Nested type: InlineStackEntry

    /// <summary>
    /// Immutable value pairing an InlinesPosition with a list of inlines. Only the list reference
    /// is copied into the entry, so the entry and the caller share the same list object.
    /// </summary>
    private struct InlineStackEntry
    {
      private readonly InlinesPosition inlinesPosition;
      private readonly IList<Inline> inlines;

      [MethodImpl ( MethodImplOptions .NoInlining )]
      public InlineStackEntry ( InlinesPosition inlinesPosition , IList<Inline> inlines )
      {
        this.inlinesPosition = inlinesPosition;
        this.inlines = inlines;
      }

      public InlinesPosition InlinesPosition
      {
        [MethodImpl ( MethodImplOptions .NoInlining )]
        get
        {
          return default ( InlinesPosition );
        }
      }

      public IList<Inline> Inlines
      {
        [MethodImpl ( MethodImplOptions .NoInlining )]
        get
        {
          return null;
        }
      }
    }

    #endregion

    #region Nested type: InlinesPosition

    /// <summary>
    /// None is the first member, so it has the value 0. This means default(InlinesPosition), and
    /// any field of this type that has not been assigned, equals None. For example, the
    /// inlinesPosition field reads as None until something writes it.
    /// </summary>
    private enum InlinesPosition
    {
      /// <summary>
      /// Silences code-analysis rule CA1720 for this member only; the MessageId names the
      /// identifier None that the rule reports.
      /// </summary>
      [SuppressMessage ( "Microsoft.Naming" , "CA1720:IdentifiersShouldNotContainTypeNames" , MessageId = "None" )]
      None ,

      Paragraph ,

      InlineContentElement ,

      FieldInstruction ,

      FieldResult ,
    }

    #endregion

    #region Data members

    /// <summary>
    /// The readonly fields can be assigned only in a constructor or an initializer. For the stacks,
    /// the list and the StringBuilder, readonly fixes only the reference: their contents can still
    /// change.
    /// </summary>
    private readonly DocumentModel document;
    private readonly CharacterFormatData emptyFormatData;
    private readonly Stack<InlineStackEntry> inlineStackEntries;
    private readonly Stack<FieldStackEntry> fieldStackEntries;
    private readonly StringBuilder textBuilder;
    private readonly BlockReadContext blockContext;
    /// <summary>
    /// Unlike the fields above, format through lastParagraph are not readonly and can be reassigned
    /// at any time. Until assigned, each reference field here is null and cloneFormat is false.
    /// </summary>
    private CharacterFormat format;
    private Boolean cloneFormat;
    private IList<Inline> inlines;
    private InlinesPosition inlinesPosition;
    private Random randomGenerator;
    private Paragraph lastParagraph;
    /// <summary>
    /// orphanInlines and nestedHyperlinks are readonly references like the first group, so their
    /// collections can be filled and emptied but never replaced.
    /// </summary>
    private readonly List<Inline> orphanInlines;
    private readonly Stack<Hyperlink> nestedHyperlinks;

    /// <summary>
    /// An explicit static constructor, even an empty one, makes the runtime run type initialization
    /// exactly at the first instance creation or static member access, rather than at a time of its
    /// choosing. CA1810 reports that cost, and the attribute silences it here.
    /// </summary>
    [SuppressMessage ( "Microsoft.Performance" , "CA1810:InitializeReferenceTypeStaticFieldsInline" )]
    [MethodImpl ( MethodImplOptions .NoInlining )]
    static InlineReadContext ( )
    {
    }
    #endregion
  }
}
