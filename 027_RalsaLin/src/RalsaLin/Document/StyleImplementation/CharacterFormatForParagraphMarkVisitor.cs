using RalsaLin.Document.Utilities;
using System;

namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// This class resolves the value specified for character format on any element by traversing the entire
    /// tree and by applying the cascaded approach.
    /// </summary>
    /// <typeparam name="T">Type of the resolved value</typeparam>
    internal sealed class CharacterFormatForParagraphMarkVisitor<T> : CharacterFormatVisitorBase<T>
    {
        public CharacterFormatForParagraphMarkVisitor(Func<CharacterFormatData, T> resolverFunc)
            : base(resolverFunc)
        {
        }

        /// <summary>
        /// At the paragraph, the paragraph mark's own formatting is checked first. Only when that
        /// does not resolve does the base walk go on to the paragraph style and further up.
        /// </summary>
        protected override bool VisitCore(Paragraph paragraph)
        {
            return ResolveOnElement(GetFormatProvider(paragraph).Item) && base.VisitCore(paragraph);
        }

        /// <summary>
        /// The visitor climbs from startElement, and resolution stops at the first element, style
        /// or document default that supplies a value.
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
