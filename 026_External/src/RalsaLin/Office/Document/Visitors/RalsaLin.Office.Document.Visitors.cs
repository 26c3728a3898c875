/*
 * IElementVisitor declares eighteen Visit overloads, one per element type. Each element kind is
 * handled in its own method, and the compiler picks the overload from the argument's static type.
 */
namespace  RalsaLin.Office.Document.Visitors {
	using Drawing;
	using Tables;
	internal interface IElementVisitor {
		void Visit(DocumentModel document);
		void Visit(Section section);
		void Visit(HeaderFooter headerFooter);
		void Visit(Paragraph paragraph);
		void Visit(Table table);
		void Visit(TableRow tableRow);
		void Visit(TableCell tableCell);
		void Visit(BookmarkStart bookmarkStart);
		void Visit(BookmarkEnd bookmarkEnd);
		void Visit(Field field);
		void Visit(Hyperlink hyperlink);
		void Visit(Shape shape);
		void Visit(TextBox textBox);
		void Visit(Picture picture);
		void Visit(Run run);
		void Visit(SpecialCharacter breakElement);
		void Visit(PreservedInline preservedInline);
		void Visit(TableOfEntries toc);
	} // end of RalsaLin.Office.Document.Visitors.IElementVisitor
} // end of RalsaLin.Office.Document.Visitors
