/*
 * Resolves a character formatting value by walking upward from a start element. TryResolve sets up
 * a visitor that visits ancestors but not descendants, with ReverseResultMode off, then runs the
 * resolver function. The VisitCore overrides return true for fields, runs and preserved inlines,
 * and false for special characters.
 */
using External.Office.Common;
using RalsaLin.Office.Document.Conversion;
using System;

namespace RalsaLin.Office.Document.StyleImplementation {
  internal sealed class CharacterFormatVisitor<T> : CharacterFormatVisitorBase<T> {
     
    protected override bool VisitCore(Field field) {
      return true;
    }
    
    protected override bool VisitCore(Run run) {
      return true;
    }
    
    protected override bool VisitCore(SpecialCharacter specialCharacter) {
      return false;
    }
    
    protected override bool VisitCore(PreservedInline preservedInline) {
      return true;
    }

    /// <summary>
    /// value is taken from TargetValue even when nothing was resolved, so callers should check the
    /// returned flag before using it.
    /// </summary>
    public static bool TryResolve<U>(Element startElement, External.Func<CharacterFormatData, U> resolverFunc, out U value) {
      
      CharacterFormatVisitor<U> visitor = new CharacterFormatVisitor<U>();
      visitor.VisitAscendant = true;
      visitor.VisitDescendant = false;
      visitor.ReverseResultMode = false;
      visitor.ResolverFunction = resolverFunc;
      startElement.Accept(
        visitor
        );
      value = visitor.TargetValue;
      return visitor.TargetResolved;
    }
  }
}
