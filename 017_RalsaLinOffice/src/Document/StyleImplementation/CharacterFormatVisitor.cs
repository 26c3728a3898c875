using System;

using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// This visitor class operates on a content model until a specific CharacterFormatData
    /// object has been resolved (based on a provided lambda.) Then either that value,
    /// or a null reference will be returned instead.
    /// </summary>
    internal sealed class CharacterFormatVisitor<T>: CharacterFormatVisitorBase<T>
    {
        /// <summary>
        /// True only when resolution starts at a Note; otherwise a note passed while climbing adds
        /// no formatting.
        /// </summary>
        private readonly bool isStartElementNote;

        public CharacterFormatVisitor(Func<CharacterFormatData, T> resolverFunc, bool isStartElementNote)
            : base(resolverFunc) 
        {
            this.isStartElementNote = isStartElementNote;
        }

        /// <summary>
        /// Each inline records itself as currentInline, so the paragraph visit later can tell
        /// whether it came through that paragraph's own inlines.
        /// </summary>
        protected override bool VisitCore(Field field)
        {
            currentInline = field;
            return ResolveOnElement(GetFormatProvider(field).Item);
        }

        protected override bool VisitCore(Run run)
        {
            currentInline = run;
            return ResolveOnElement(GetFormatProvider(run).Item);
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

        protected override bool VisitCore(Note note)
        {
            currentInline = note;
            // The start note still becomes currentInline, but returning false stops the climb, so
            // its own formatting is never read.
            if (!isStartElementNote) return false;
            return ResolveOnElement(GetFormatProvider(note).Item);
        }

        protected override bool VisitCore(Picture picture)
        {
            currentInline = picture;
            return ResolveOnElement(GetFormatProvider(picture).Item);
        }

        #region Container Shapes

        /// <summary>
        /// Visit a textbox and pass the visit down to the paragraph. This is really only applicable
        /// when dealing with creation of a new run, so a different method is expected (i.e.
        /// this may only be applicable to the RunFormatSynchronizer due to the currentInline
        /// member.)
        /// </summary>
        protected override bool VisitCore(TextBox textBox)
        {
            // A textbox reached after some inline is a container, not the start element, so the
            // climb stops there and the textbox's own formatting is skipped.
            if (currentInline != null) return false;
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

        #endregion

        protected override bool VisitCore(PreservedInline preservedInline)
        {
            currentInline = preservedInline;
            return ResolveOnElement(GetFormatProvider(preservedInline).Item);
        }

        /// <summary>
        /// Climbs from startElement toward the document. Returns true once some level, or the
        /// document defaults, has given a value.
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
