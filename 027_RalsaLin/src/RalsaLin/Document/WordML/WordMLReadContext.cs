/*
 * Holds the state shared by the WordML readers during one load. This covers the document being
 * built, the load options, list and style definitions, bookmark names, VML shape types, shape
 * binary data and two settings taken from the file. WordMLReader creates one per load and passes
 * it to the element readers, which read and fill it as elements are processed.
 */
using System.Collections.Generic;

using RalsaLin.Document;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.WordML.Drawing;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLReadContext
    {
        public XmlLoadOptions LoadOptions
        {
            get;
            private set;
        }

        public DocumentModel Document
        {
            get;
            private set;
        }

        public WordMLListDefinitionsIn ListDefinitions
        {
            // Settable because WordMLReader first installs empty definitions and replaces them
            // when lists or styles elements are read.
            get;
            set;
        }

        public WordMLStyleDefinitionsIn StyleDefinitions
        {
            get;
            set;
        }

        public IDictionary<int, string> BookmarkIdToName
        {
            get;
            private set;
        }
        
        public IDictionary<string, WordMLVmlShapeType> VmlShapeTypes
        {
            get;
            private set;
        }

        public IDictionary<string, byte[]> ShapeBinaryData
        {
            get;
            private set;
        }

        public bool EvenAndOddHeaders
        {
            get;
            internal set;
        }

        public FontsData? DefaultFonts
        {
            get;
            internal set;
        }

        public WordMLReadContext(XmlLoadOptions loadOptions)
        {
            // The document is new and every dictionary starts empty, so no state crosses between
            // loads.
            this.LoadOptions = loadOptions;
            this.Document = new DocumentModel();
            this.BookmarkIdToName = new Dictionary<int, string>();
            this.VmlShapeTypes = new Dictionary<string, WordMLVmlShapeType>();
            this.ShapeBinaryData = new Dictionary<string, byte[]>();
        }
    }
}
