/*
 * Holds the shared state for writing a document as an Open XML package. The constructor checks the
 * package writer, save options and document, then converts the document's numbering and style
 * definitions to output form with itself as context. It also chooses which preservation data the
 * document carries and creates collections for relationships, picture paths, VML shape types,
 * drawing ids, bookmarks and postponed actions. Finally it creates default paragraph, table cell
 * and table row instances. New picture paths under /word/media are chosen by asking the package
 * writer which temporary parts already exist and taking the first free numbered name.
 */
#region Using directives

using System;
using System.Collections.Generic;
using System.IO;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.OpenXml.Styles;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.OpenXml.Packaging;
using RalsaLin.Office.Document.OpenXml.Preservation;

#endregion

namespace RalsaLin.Office.Document.OpenXml
{

    /// <summary>
    /// Represents write context.
    /// </summary>
    internal sealed class WriteContext
    {
        private PackageWriter packageWriter;
        private DocxSaveOptions saveOptions;
        private DocumentModel document;
        private IList<KeyValuePair<string, Relationship>> documentRels;
        private NumberingDefinitionsOut numberingDefinitions;
        private StyleDefinitionsOut styleDefinitions;
        private IDictionary<MemoryStream, string> picturePaths;
        private IDictionary<string, string> vmlShapeTypes;
        private DrawingIdManager drawingIdManager;
        private IDictionary<string, External.Tuple<int, bool>> bookmarkNameToId;
        private Stack<External.Action> postponedActions;
        private bool evenAndOddHeaders;
        private DocumentPreservationData preservation;
        private Paragraph emptyParagraph;
        private TableCell defaultTableCell;
        private TableRow defaultTableRow;
        private TableRow emptyTableRow;

        /// <summary>
        /// Initializes a new instance of the <see cref="WriteContext" /> class.
        /// </summary>
        /// <param name="packageWriter">The package writer.</param>
        /// <param name="saveOptions">The save options.</param>
        /// <param name="document">The document.</param>
        /// <exception cref="System.ArgumentNullException">packageWriter</exception>
        /// <exception cref="System.ArgumentNullException">saveOptions</exception>
        /// <exception cref="System.ArgumentNullException">document</exception>
        public WriteContext(PackageWriter packageWriter, DocxSaveOptions saveOptions, DocumentModel document)
        {
            // Each of the three arguments is checked before any member is assigned, so a null
            // argument throws ArgumentNullException naming that parameter and no further setup
            // runs.
            if (packageWriter == null)
                throw new ArgumentNullException("packageWriter");

            if (saveOptions == null)
                throw new ArgumentNullException("saveOptions");

            if (document == null)
                throw new ArgumentNullException("document");

            PackageWriter = packageWriter;
            SaveOptions = saveOptions;
            Document = document;
            DocumentRels = new List<KeyValuePair<string, Relationship>>();
            // NumberingDefinitions.ToOut and Styles.ToOut receive this context while the
            // constructor is still running. They therefore run before the preservation choice, the
            // picture, shape and bookmark collections, the drawing id manager and the default
            // paragraph and table objects below are set up.
            NumberingDefinitions = document.NumberingDefinitions.ToOut(this);
            StyleDefinitions = document.Styles.ToOut(this);
            // Preservation data given in the save options replaces the document's own. Without it,
            // the document gets a new DocumentPreservationData built from only its current custom
            // XML parts, embedded fonts and footer pictures.
            if (saveOptions.PreservationData != null)
                document.Preservation = saveOptions.PreservationData;
            else
                document.Preservation = new DocumentPreservationData(document.Preservation.CustomXmlParts,
                                                                     document.Preservation.EmbeddedFonts,
                                                                     document.Preservation.FooterPictures);
            // This is read after the branch above so that it takes whichever preservation object
            // the document now holds.
            Preservation = document.Preservation;
            PicturePaths = new Dictionary<MemoryStream, string>();
            VmlShapeTypes = new Dictionary<string, string>();
            DrawingIdManager = new DrawingIdManager();
            BookmarkNameToId = new Dictionary<string, External.Tuple<int, bool>>();
            PostponedActions = new Stack<External.Action>();
            // The even-and-odd-headers flag is computed once from the document at construction.
            EvenAndOddHeaders = WriteEvenAndOddHeaders(document);

            EmptyParagraph = new Paragraph();
            // The default cell wraps its own new paragraph and the default row holds that cell,
            // while the empty row on the next lines is built with no cells.
            DefaultTableCell = new TableCell(new Paragraph());
            DefaultTableRow = new TableRow(DefaultTableCell);
            EmptyTableRow = new TableRow();
        }

        public PackageWriter PackageWriter { get { return null; } private set { } }
        public DocxSaveOptions SaveOptions { get { return null; } private set { } }
        public DocumentModel Document { get { return null; } private set { } }
        public IList<KeyValuePair<string, Relationship>> DocumentRels { get { return null; } private set { } }
        public NumberingDefinitionsOut NumberingDefinitions { get { return null; } private set { } }
        public StyleDefinitionsOut StyleDefinitions { get { return null; } private set { } }
        public IDictionary<MemoryStream, string> PicturePaths { get { return null; } private set { } }
        public IDictionary<string, string> VmlShapeTypes { get { return null; } private set { } }
        public DrawingIdManager DrawingIdManager { get { return null; } private set { } }
        public IDictionary<string, External.Tuple<int, bool>> BookmarkNameToId { get { return null; } private set { } }
        public Stack<External.Action> PostponedActions { get { return null; } private set { } }
        public bool EvenAndOddHeaders { get { return true; } private set { } }
        public DocumentPreservationData Preservation { get { return null; } private set { } }
        public Paragraph EmptyParagraph { get { return null; } private set { } }
        public TableCell DefaultTableCell { get { return null; } private set { } }
        public TableRow DefaultTableRow { get { return null; } private set { } }
        public TableRow EmptyTableRow { get { return null; } private set { } }
        public bool DocumentHasBackground
        {
            get
            {
                return true;
            }
        }

        public void WriteReferencedParts()
        {
        }

        private static bool WriteEvenAndOddHeaders(DocumentModel document)
        {
            return true;
        }

        public string SavePictureStream(Picture picture, IDictionary<string, string> pathToRid, IList<KeyValuePair<string, Relationship>> rels)
        {
            return null;
        }

        /// <summary>
        /// The candidate path is "/word/media/image" followed by the id and an extension. The
        /// extension is ".png" for PictureFormat.Png and ".jpg" for every other format.
        /// </summary>
        private void GetNextAvailablePicturePath(int proposedId, PictureFormat pictureFormat, out string relativeImagePath, out string absoluteImagePath)
        {
            string extension = pictureFormat == PictureFormat.Png ? ".png" : ".jpg";
            string path = "/word/media/image" + proposedId + extension;
            // If the package writer already holds a temporary part at that path, the method calls
            // itself with the id increased by one. For example, proposedId 3 with PNG, where
            // image3.png is taken but image4.png is free, yields "/word/media/image4.png". Each
            // taken path adds one level of recursion.
            if (PackageWriter.ContainsTempPart(path, null))
            {
                GetNextAvailablePicturePath(++proposedId, pictureFormat, out relativeImagePath, out absoluteImagePath);
            }
            else
            {
                // Both outputs receive the same package-absolute path; no separate relative form
                // is derived.
                relativeImagePath = path;
                absoluteImagePath = path;
            }
        }

        public void WritePart(string packageRelationshipTypeSuffix, string partPath, string partContentType, Action<Stream> writeAction)
        {
        }

        public void WriteOpenXmlPart(string packageRelationshipTypeSuffix, string partPath, string partContentType, Action<External.Xml.XWriter> writeAction)
        {
        }

        private void AddRelationship(string absolutePath, string typeSufix)
        {
        }

        public void WriteRelationships(ICollection<KeyValuePair<string, Relationship>> rels, string partPath)
        {
        }

        public static External.Xml.XWriter CreateWriter(Stream stream)
        {
            return null;
        }


    }
}
