/*
 * Maps glyphs to a font, a one- or two-byte character code and a width. The struct carries the
 * result of one such lookup, while subclasses of the abstract face do the lookup and decide
 * whether the face is a subset. Seal commits pending changes through AcceptChanges, marks the face
 * sealed, then makes the font descriptor's dictionary deep read-only.
 */
using System.Collections.Generic;
using RalsaLin.Office.Pdf.FileStructure.Definitions;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
    readonly struct PdfBasicFontCharacterCodeAndWidth
    {
        public PdfBasicFont Font
        {
            get;
        }

        public byte? CharacterCodeHigh
        {
            get;
        }

        public byte CharacterCode
        {
            get;
        }

        public int Width
        {
            get;
        }

        public bool HasEmptyChars
        {
            get;
        }

        public PdfBasicFontCharacterCodeAndWidth(PdfBasicFont font, byte? characterCodeHigh, byte characterCode, int width, ArrayListSegment<char> chars)
        {
            Font = font;
            CharacterCodeHigh = characterCodeHigh;
            CharacterCode = characterCode;
            Width = width;
            // The character segment itself is not kept; only whether it had zero elements is
            // recorded here.
            HasEmptyChars = chars.Count == 0;
        }
    }

    abstract class PdfBasicFontFace
    {
        protected bool isNotSubset;
        protected readonly PdfFontDescriptor fontDescriptor;

        public abstract bool IsNonStandard
        {
            get;
        }

        public abstract double UnitFactor 
        {
            get;
        }

        public abstract PdfBasicFont GetFontCharacterCodeAndWidth(int glyph, ArrayListSegment<char> chars, out byte? characterCodeHigh,
                                                                      out byte characterCode, out int width, out bool addReplacementText);

        public abstract PdfBasicFont GetNotSubsetFont();

        public abstract void AcceptChanges();

        protected PdfBasicFontFace(PdfFontDescriptor fontDescriptor)
        {
            this.fontDescriptor = fontDescriptor;
        }

        public bool IsSealed
        {
            get; private set;
        }

        public virtual void Seal()
        {
            // AcceptChanges runs while IsSealed is still false and before the descriptor
            // dictionary is set deep read-only, so subclass commits see the face in its unsealed
            // state.
            AcceptChanges();
            IsSealed = true;
            fontDescriptor.Dictionary.SetDeepReadOnly();
        }
    }
}
