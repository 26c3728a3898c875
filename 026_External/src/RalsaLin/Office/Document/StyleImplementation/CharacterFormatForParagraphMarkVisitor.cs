using External.Office.Common;
using System;

namespace RalsaLin.Office.Document.StyleImplementation {
  /// <summary>
  /// Represents the visitor for retrieve the paragraph mark formatting.
  /// </summary>
  internal sealed class CharacterFormatForParagraphMarkVisitor<T> : CharacterFormatVisitorBase<T> {
    
    protected override bool VisitCore(Paragraph paragraph) {
      return false;
    }
    
    /// <summary>
    /// Tries to resolves the resolver function starting from the specified element.
    /// </summary>
    public static bool TryResolve<U>(Element startElement, External.Func<CharacterFormatData, U> resolverFunc, out U value) {
      
      CharacterFormatForParagraphMarkVisitor<U> visitor = new CharacterFormatForParagraphMarkVisitor<U>();
      visitor.VisitAscendant = true;
      visitor.VisitDescendant = false;
      visitor.ParagraphMarkMode = true;
      visitor.ResolverFunction = resolverFunc;
      startElement.Accept(
        visitor
        );
      value = visitor.TargetValue;
      return visitor.TargetResolved;
    }
  }
}
