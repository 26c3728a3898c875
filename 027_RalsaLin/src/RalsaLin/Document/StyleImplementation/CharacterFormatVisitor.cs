/*
 * Resolves one character property for an inline-level start element and its ancestors. Each inline
 * override records the element as currentInline, then tries the element's direct character format
 * and then its character style; the base class uses that record when it reaches a paragraph or
 * text box. The Note flag is fixed at construction by TryResolve and decides whether a note's own
 * format counts.
 */
using System;
using RalsaLin.Document.Drawing;

namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// This class resolves the value specified for character format on any element by traversing the entire
    /// tree and by applying the cascaded approach.
    /// </summary>
    /// <typeparam name="T">Type of the resolved value</typeparam>
    internal sealed class CharacterFormatVisitor<T> : CharacterFormatVisitorBase<T>
    {
        /// <summary>
        /// True only when TryResolve was started on a Note element.
        /// </summary>
        private readonly bool isStartElementNote;

        public CharacterFormatVisitor(Func<CharacterFormatData, T> resolverFunc, bool isStartElementNote)
            : base(resolverFunc)
        {
            this.isStartElementNote = isStartElementNote;
        }

        protected override bool VisitCore(Field field)
        {
            currentInline = field;
            return ResolveOnElement(GetFormatProvider(field).Item);
        }

        protected override bool VisitCore(Run run)
        {
            currentInline = run;
            return ResolveOnElement((GetFormatProvider(run).Item));
        }

        protected override bool VisitCore(SpecialCharacter specialCharacter)
        {
            currentInline = specialCharacter;
            return ResolveOnElement(GetFormatProvider(specialCharacter).Item);
        }

        protected override bool VisitCore(AlignmentTab alignmentTab)
        {
            currentInline = alignmentTab;
            return ResolveOnElement(GetFormatProvider(alignmentTab).Item);
        }

        /// <summary>
        /// A note's format counts only when the note is the start element; otherwise this returns
        /// false without setting a value.
        /// </summary>
        protected override bool VisitCore(Note note)
        {
            currentInline = note;
            // Character format for note element shouldn't be resolved as they are autonumbered
            if (!isStartElementNote)                
                return false;
            return ResolveOnElement(GetFormatProvider(note).Item);
        }

        protected override bool VisitCore(Picture picture)
        {
            currentInline = picture;
            return ResolveOnElement((GetFormatProvider(picture).Item));
        }

        /// <summary>
        /// A set currentInline means an inline inside the text box was visited first, so the text
        /// box's own format is skipped and no value is set.
        /// </summary>
        protected override bool VisitCore(TextBox textBox)
        {
            if (currentInline != null)
            {
                // Don't resolve character format in textbox for delegated value.
                return false;
            }

            currentInline = textBox;
            return ResolveOnElement(GetFormatProvider(textBox).Item);
        }

        protected override bool VisitCore(Chart chart)
        {
            currentInline = chart;
            return ResolveOnElement(GetFormatProvider(chart).Item);
        }

        protected override bool VisitCore(Shape shape)
        {
            currentInline = shape;
            return ResolveOnElement(GetFormatProvider(shape).Item);
        }

        protected override bool VisitCore(PreservedDrawingElement preservedDrawing)
        {
            currentInline = preservedDrawing;
            return ResolveOnElement(GetFormatProvider(preservedDrawing).Item);
        }

        protected override bool VisitCore(PreservedInline preservedInline)
        {
            currentInline = preservedInline;
            return ResolveOnElement(GetFormatProvider(preservedInline).Item);
        }

        /// <summary>
        /// ResolvedValue stays default(U) when nothing resolved; callers should check the returned
        /// IsResolved.
        /// </summary>
        public static bool TryResolve<U>(Element startElement, Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            var visitor = new CharacterFormatVisitor<U>(resolverFunc, startElement.ElementType == ElementType.Note);
            startElement.Accept(visitor);
            value = visitor.ResolvedValue;
            return visitor.IsResolved;
        }
    }
}
