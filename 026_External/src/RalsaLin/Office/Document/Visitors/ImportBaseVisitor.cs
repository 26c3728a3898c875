/*
 * Abstract base for import visitors that implements IElementVisitor with one public Visit method
 * and one virtual ImportData hook per element type. A subclass is built with a destination
 * document and a flag saying whether children are cloned, and both are stored in readonly fields.
 * Every Visit body and every ImportData hook here is empty, so visiting an element changes nothing
 * and calls no hook. The Clon and ElementCollections getters return null rather than their backing
 * fields, and the Clon setter discards its value.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Document;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;

namespace RalsaLin.Office.Document.Visitors
{
    internal abstract class ImportBaseVisitor : IElementVisitor
    {
        // Methods
        protected ImportBaseVisitor(DocumentModel destinationDocument, bool cloneChildren)
        {
            // Both fields are readonly, so the destination document and the child-cloning choice
            // are fixed for the life of the visitor.
            this.destinationDocument = destinationDocument;
            this.cloneChildren = cloneChildren;
        }

        /// <summary>
        /// The default hooks do nothing, so a subclass overrides only the element types whose data
        /// it copies; ImportVisitor overrides twelve of the seventeen.
        /// </summary>
        protected virtual void ImportData(DocumentModel source, DocumentModel destination)
        {
        }

        /// <summary>
        /// ImportVisitor does not override this hook, nor those for HeaderFooter, Hyperlink,
        /// BookmarkStart, BookmarkEnd and TableOfEntries, so those types keep this empty body.
        /// </summary>
        protected virtual void ImportData(Section source, Section destination)
        {
        }

        protected virtual void ImportData(HeaderFooter source, HeaderFooter destination)
        {
        }

        protected virtual void ImportData(Paragraph source, Paragraph destination)
        {
        }

        protected virtual void ImportData(Table source, Table destination)
        {
        }

        protected virtual void ImportData(TableRow source, TableRow destination)
        {
        }

        protected virtual void ImportData(TableCell source, TableCell destination)
        {
        }

        protected virtual void ImportData(Field source, Field destination)
        {
        }

        protected virtual void ImportData(Hyperlink source, Hyperlink destination)
        {
        }

        protected virtual void ImportData(Shape source, Shape destination)
        {
        }

        protected virtual void ImportData(TextBox source, TextBox destination)
        {
        }

        protected virtual void ImportData(Picture source, Picture destination)
        {
        }

        protected virtual void ImportData(Run source, Run destination)
        {
        }

        protected virtual void ImportData(BookmarkStart source, BookmarkStart destination)
        {
        }

        protected virtual void ImportData(BookmarkEnd source, BookmarkEnd destination)
        {
        }

        protected virtual void ImportData(SpecialCharacter source, SpecialCharacter destination)
        {
        }

        protected virtual void ImportData(PreservedInline source, PreservedInline destination)
        {
        }

        protected virtual void ImportData(TableOfEntries source, TableOfEntries destination)
        {
        }

        /// <summary>
        /// The constraint limits T to Element types, and one delegate receives both source and
        /// destination; the body uses neither argument and never invokes the delegate.
        /// </summary>
        private void Clone<T>(T source, External.Action<T, T> actionOnClone) where T: Element
        {
        }

        /// <summary>
        /// Protected, unlike the Element overload below, so subclasses can call it with a source
        /// collection and a destination collection; the body leaves both collections unchanged.
        /// </summary>
        protected void CloneChildren(ElementCollection sourceItems, ElementCollection destinationItems)
        {
        }

        private void CloneChildren(Element source, Element clon)
        {
        }

        /// <summary>
        /// The body is empty, so visiting the document neither builds a Clon nor calls the matching
        /// ImportData hook; the other Visit methods behave the same way.
        /// </summary>
        public void Visit(DocumentModel document)
        {
        }

        public void Visit(Section section)
        {
        }

        public void Visit(HeaderFooter headerFooter)
        {
        }

        public void Visit(Paragraph paragraph)
        {
        }

        public void Visit(Table table)
        {
        }

        public void Visit(TableRow tableRow)
        {
        }

        public void Visit(TableCell tableCell)
        {
        }

        public void Visit(BookmarkStart bookmarkStart)
        {
        }

        public void Visit(BookmarkEnd bookmarkEnd)
        {
        }

        public void Visit(Field field)
        {
        }

        public void Visit(Hyperlink hyperlink)
        {
        }

        public void Visit(Shape shape)
        {
        }

        public void Visit(TextBox textBox)
        {
        }

        public void Visit(Picture picture)
        {
        }

        public void Visit(Run run)
        {
        }

        public void Visit(SpecialCharacter breakElement)
        {
        }

        public void Visit(PreservedInline preservedInline)
        {
        }

        public void Visit(TableOfEntries toc)
        {
        }


        // Properties
        protected Element Clon
        {
            // Returns null, not the clon field, so subclasses reading Clon always get null.
            get
            {
                return null;
            }
            // Private, so only this class can set Clon; the value passed in is discarded and the
            // field stays unchanged.
            private set
            {
            }
        }

        private Stack<ElementCollection> ElementCollections
        {
            // Returns null instead of the elementCollections field, and no setter exists, so the
            // stack is not reachable through this property.
            get
            {
                return null;
            }
        }


        // Fields
        private readonly bool cloneChildren;
        private Stack<ElementCollection> elementCollections;
        private Element clon;
        private readonly DocumentModel destinationDocument;
    }
}
