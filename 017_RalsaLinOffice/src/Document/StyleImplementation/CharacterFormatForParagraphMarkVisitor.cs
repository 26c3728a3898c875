using System;

using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// This visitor class operates on a content model until a specific CharacterFormatData
    /// object has been resolved (based on a provided lambda.) Then either that value,
    /// or a null reference will be returned instead.
    /// </summary>
    internal sealed class CharacterFormatForParagraphMarkVisitor<T>: CharacterFormatVisitorBase<T>
    {
        public CharacterFormatForParagraphMarkVisitor(Func<CharacterFormatData, T> resolverFunc)
            : base(resolverFunc) { }

        /// <summary>
        /// The paragraph's formatting comes first: it overrides the paragraph style and everything
        /// the base visit reaches.
        /// </summary>
        protected override bool VisitCore(Paragraph paragraph)
        {
            //Already done on but MUST be done before the visit to containers since it
            //will be trumped by direct, paragraph style, or container element
            bool paragraphResolved = ResolveOnElement(GetFormatProvider(paragraph).Item);

            //If it is not resolved, then continue with the visitor down to the lower end of the cascade!!!
            return paragraphResolved && base.VisitCore(paragraph);
        }

        /// <summary>
        /// Passing the start element here applies its paragraph-mark formatting before any style is
        /// checked.
        /// </summary>
        public static bool TryResolve<U>(Element startElement, Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            var visitor = new CharacterFormatForParagraphMarkVisitor<U>(resolverFunc);
            startElement.Accept(visitor);
            value = visitor.ResolvedValue;
            return visitor.IsResolved;
        }
    }
}
