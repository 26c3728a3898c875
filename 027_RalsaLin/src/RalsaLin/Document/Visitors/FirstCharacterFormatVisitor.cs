/*
 * Finds the character format at the start of a content range. The first Run or Field inside the
 * range wins, and if there is none, the paragraph-mark format of the first paragraph in the range
 * is used. Find runs the base class's range walk, and VisitElementStart records the first
 * candidate of each kind while the walk is inside the range.
 */
using RalsaLin.Document.Drawing;
using RalsaLin.Document.CustomMarkups;

namespace RalsaLin.Document.Visitors
{
	using Tables = RalsaLin.Document.Tables;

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
			this.Visit();
			// A run or field format takes precedence, and the result is null when the range covers
			// no paragraph, run or field.
			return firstCharacterFormat ?? firstParagraphCharacterFormat;
		}

		/// <summary>
		/// The null checks keep only the first paragraph and the first run or field met in document
		/// order. Later elements never replace them.
		/// </summary>
		protected override void VisitElementStart(Element element)
		{
			if (!IsIterationEnabled(element))
				return;

			switch (element.ElementType)
			{
				case ElementType.Paragraph:
					if (firstParagraphCharacterFormat == null)
						firstParagraphCharacterFormat = ((Paragraph)element).CharacterFormatForParagraphMark;
					break;

				case ElementType.Run:
					if (firstCharacterFormat == null)
						firstCharacterFormat = ((Run)element).CharacterFormat;
					break;

				case ElementType.Field:
					if (firstCharacterFormat == null)
						firstCharacterFormat = ((Field)element).CharacterFormat;
					break;
			}
		}
	}
}
