/*
 * Finds the character formatting at the start of a content range. Find walks the range and records
 * the first run or field format met inside it, plus, separately, the paragraph-mark format of the
 * first paragraph entered, preferring the run or field format. A range with no run or field inside
 * it therefore yields that paragraph's mark format. The result is null if neither is met, and an
 * exception thrown by Visit passes straight through.
 */
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.CustomMarkups;

namespace RalsaLin.Office.Document.Visitors
{
    internal class FirstCharacterFormatVisitor : ContentRangeVisitor
    {
        private CharacterFormat firstParagraphCharacterFormat;
        private CharacterFormat firstCharacterFormat;

        public FirstCharacterFormatVisitor(ContentRange contentRange)
            : base(contentRange)
        {
        }

        public CharacterFormat Find()
        {
            Visit();
            return firstCharacterFormat ?? firstParagraphCharacterFormat;
        }

        /// <summary>
        /// Elements outside the range are skipped. Each null check keeps the first format found, so
        /// later paragraphs, runs or fields don't overwrite it; other element types are ignored.
        /// </summary>
        protected override void VisitElementStart(Element element)
        {
            if (!IsIterationEnabled(element))
            {
                return;
            }

            switch (element.ElementType)
            {
                case ElementType.Paragraph:
                    if (firstParagraphCharacterFormat == null)
                    {
                        firstParagraphCharacterFormat = ((Paragraph)element).CharacterFormatForParagraphMark;
                    }
                    break;
                case ElementType.Run:
                    if (firstCharacterFormat == null)
                    {
                        firstCharacterFormat = ((Run)element).CharacterFormat;
                    }
                    break;
                case ElementType.Field:
                    if (firstCharacterFormat == null)
                    {
                        firstCharacterFormat = ((Field)element).CharacterFormat;
                    }
                    break;
            }
        }
    }
}
