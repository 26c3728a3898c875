/*
 * Carries the state shared by one DOCX save: the package writer, options, document and progress
 * tracker, plus registries that hand out unique part paths and relationship ids. SavePictureStream
 * assigns an image path and relationship right away but pushes the byte copy onto
 * PostponedActions. Those images are written only when WriteReferencedParts drains the stack.
 * Preservation data taken from the document's Tag steers path choices so that new image and chart
 * parts avoid paths used by preserved parts. WritePart and WriteOpenXmlPart create parts and can
 * record a relationship in DocumentRels, and WriteRelationships serializes any relationship list
 * into its part's relationships part.
 */
namespace RalsaLin.Document.OpenXml {
    using RalsaLin.Collections;
    using RalsaLin.Document.OpenXml.Drawing;
    using RalsaLin.Document.OpenXml.Packaging;
    using RalsaLin.Document.OpenXml.Preservation;
    using RalsaLin.Document.Tables;
    using RalsaLin.OpenXml;
    using RalsaLin.OpenXml.Xml;
    using System;
    using System.Collections.Generic;
    using System.IO;

    internal sealed class WriteContext {

        /// <summary>
        /// Exists only when ImageDpi is positive; when null, pictures are written from their
        /// original streams.
        /// </summary>
        private readonly PictureResampledCache resampledPicturesCache;

        public PackageWriter PackageWriter { get; private set; }
        public DocxSaveOptions SaveOptions { get; private set; }
        public DocumentModel Document { get; private set; }
        public IProgressTracker ProgressTracker { get; private set; }
        public IList<KeyValuePair<string, Relationship>> DocumentRels { get; private set; }
        public NumberingDefinitionsOut NumberingDefinitions { get; private set; }
        public StyleDefinitionsOut StyleDefinitions { get; private set; }
        /// <summary>
        /// Keyed by the MemoryStream object itself, which does not override Equals, so pictures
        /// sharing one stream instance share one image part.
        /// </summary>
        public IDictionary<MemoryStream, string> PicturePaths { get; }
        /// <summary>
        /// Holds both chart XML paths and embedded workbook paths already used in this save;
        /// SaveChart checks it for both kinds.
        /// </summary>
        public IList<string> ChartParts { get; }
        public IDictionary<string, string> VmlShapeTypes { get; private set; }
        public DrawingIdManager DrawingIdManager { get; private set; }
        public IDictionary<string, Tuple<int, bool>> BookmarkNameToId { get; private set; }
        /// <summary>
        /// Deferred part writers; popping makes the most recently pushed action run first.
        /// </summary>
        public Stack<Action> PostponedActions { get; private set; }
        public bool EvenAndOddHeaders { get; private set; }
        public DocumentPreservationData Preservation { get; private set; }

        public Paragraph EmptyParagraph { get; private set; }
        public TableCell DefaultTableCell { get; private set; }
        public TableRow DefaultTableRow { get; private set; }
        public TableRow EmptyTableRow { get; private set; }

        public Dictionary<int, Note> Footnotes { get; set; }
        public Dictionary<int, Note> Endnotes { get; set; }

        public bool WriteParagraphIds { get; set; }

        /// <summary>
        /// Checks only the first section's page color, then falls back to a non-empty preserved
        /// background. &amp;&amp; binds tighter than ||, so the null check guards only the
        /// preservation test.
        /// </summary>
        public bool DocumentHasBackground {
            get {
                return (Document.Sections.Count > 0 && !Document.Sections [0].PageSetup.PageColor.IsEmpty)
                    || (Preservation != null) && !string.IsNullOrEmpty (Preservation.PreservedBackground);
            }
        }

        /// <summary>
        /// saveOptions is read before anything else, so it must not be null; the resample cache
        /// gets the document's computed list items and the DPI as a double.
        /// </summary>
        public WriteContext (PackageWriter packageWriter, DocxSaveOptions saveOptions, DocumentModel document, IProgressTracker progressTracker) {
            if (saveOptions.ImageDpi > 0)
                this.resampledPicturesCache = new PictureResampledCache (document, document.CalculateListItems (false), (double)saveOptions.ImageDpi);
            this.PackageWriter = packageWriter;
            this.SaveOptions = saveOptions;
            this.Document = document;
            this.ProgressTracker = progressTracker;
            this.DocumentRels = new List<KeyValuePair<string, Relationship>> ();
            this.NumberingDefinitions = new NumberingDefinitionsOut (document.Styles.NoNum);
            this.StyleDefinitions = new StyleDefinitionsOut ();
            this.PicturePaths = new Dictionary<MemoryStream, string> ();
            this.ChartParts = new List<string> ();
            this.VmlShapeTypes = new Dictionary<string, string> ();
            this.DrawingIdManager = DrawingIdManager.Create (document);
            this.BookmarkNameToId = new Dictionary<string, Tuple<int, bool>> ();
            this.PostponedActions = new Stack<Action> ();
            this.EvenAndOddHeaders = this.WriteEvenAndOddHeaders (document);
            // The as cast yields null when Tag holds anything else, and every use of Preservation
            // in this class checks for null.
            this.Preservation = document.Tag as DocumentPreservationData;

            // These shared blank blocks are built once per save rather than per use.
            this.EmptyParagraph = new Paragraph (document);
            this.DefaultTableCell = new TableCell (document, new Block[] { this.EmptyParagraph });
            this.DefaultTableRow = new TableRow (document, new TableCell[] { this.DefaultTableCell });
            this.EmptyTableRow = new TableRow (document);

            // Styles are registered last, after all other registries exist.
            this.StyleDefinitions.AddStyles (document.Styles);
        }

        /// <summary>
        /// Loops until the stack is empty rather than walking a snapshot, so actions pushed while
        /// draining also run.
        /// </summary>
        public void WriteReferencedParts () {
            while (this.PostponedActions.Count > 0)
                this.PostponedActions.Pop () ();
        }

        /// <summary>
        /// Returns true as soon as any section has an even header or footer; later sections are not
        /// examined.
        /// </summary>
        bool WriteEvenAndOddHeaders (DocumentModel document) {
            foreach (Section section in document.Sections)
            {
                HeaderFooterCollection list = section.HeadersFooters;
                if (list [HeaderFooterType.FooterEven] != null || list [HeaderFooterType.HeaderEven] != null)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Embedded pictures, those with an empty Link, get one part per stream and have their
        /// write deferred. Linked pictures use Link as both path and external target. In either
        /// case pathToRid caches one relationship id per path for the calling part, so the same
        /// image used twice in a part shares an id.
        /// </summary>
        public string SavePictureStream (Picture picture, IDictionary<string, string> pathToRid, IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels) {
            string imagePath = null;
            string relationshipTarget = null;

            if (string.IsNullOrEmpty (picture.Link))
            {
                if (!this.PicturePaths.TryGetValue (picture.PictureStream, out imagePath))
                {
                    // The proposed number is one past the paths already assigned; with no
                    // preservation data the first stream becomes "/word/media/image1" plus its
                    // format's extension.
                    this.GetNextAvailablePicturePath (this.PicturePaths.Count + 1, picture.Format, out relationshipTarget, out imagePath);
                    this.PicturePaths.Add (picture.PictureStream, imagePath);
                    // The closure picks the stream when it runs: the resampled copy if a cache
                    // exists and the picture has a Parent, otherwise the original.
                    this.PostponedActions.Push (() => {
                        Stream stream;
                        if (this.resampledPicturesCache != null && picture.Parent != null)
                            stream = this.resampledPicturesCache [picture];
                        else
                            stream = picture.PictureStream;
                        // Rewinds first, since the stream may have been read since it was last
                        // used; the final CreatePart argument turns on compression only for EMF
                        // and WMF.
                        stream.Seek (0, SeekOrigin.Begin);
                        this.PackageWriter.CreatePart (imagePath, OpenXmlWriterHelper.GetImageContentType (picture.Format), (s) => {
                            RalsaLin.IO.StreamHelper.WriteAll (stream, s);
                        }, picture.Format == PictureFormat.Emf || picture.Format == PictureFormat.Wmf);
                    });
                }
            }
            else
                relationshipTarget = imagePath = picture.Link;

            // When the stream was already known, only imagePath is set, so the target is derived
            // by dropping the "/word/" prefix, e.g. "/word/media/image3" plus extension becomes
            // "media/image3" plus extension.
            relationshipTarget = relationshipTarget ?? imagePath.Substring ("/word/".Length);
            // Id numbering starts one past the ids cached for this part, and
            // GenerateRelationshipId skips any taken in rels or preservedRels.
            int id = pathToRid.Count + 1;
            string relationshipId = null;
            if (!pathToRid.TryGetValue (imagePath, out relationshipId))
            {
                relationshipId = GenerateRelationshipId ("PictureId", rels, preservedRels, ref id);
                pathToRid.Add (imagePath, relationshipId);
                // The relationship is marked external exactly when the picture has a Link.
                rels.Add (new KeyValuePair<string, Relationship> (relationshipId,
                    new Relationship (relationshipTarget, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", !string.IsNullOrEmpty (picture.Link))));
            }
            return relationshipId;
        }

        /// <summary>
        /// Writes one chart part, its optional style and color parts, its embedded workbook and a
        /// relationship from the caller's part, and returns that relationship id.
        /// </summary>
        public string SaveChart (Chart chart, IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels) {
            int id = 1;
            string chartPath = string.Format ("/word/charts/chart{0}.xml", id);
            // Takes the lowest free chart number. For example, with chart1 preserved and chart2
            // already written, id ends at 3, and the style and color parts become style3.xml and
            // colors3.xml.
            while ((this.Preservation != null && this.Preservation.PreservedChartPaths.ContainsKey (chartPath)) || this.ChartParts.Contains (chartPath))
                chartPath = string.Format ("/word/charts/chart{0}.xml", ++id);

            var chartPart = this.PackageWriter.CreatePart (chartPath, OpenXmlTransitionalPartTypes.Chart.ContentType);
            this.ChartParts.Add (chartPath);

            var preserved = chart.ChartTag as PreservedChartPart ?? new PreservedChartPart ();
            // store rels to preserved package parts and external parts ("cachedDir")
            foreach (var entry in preserved.Relationships)
                chartPart.Relationships.Add (entry.Key, entry.Value.Type, entry.Value.Target, entry.Value.IsExternal);
            // add style
            if (preserved.Style != null)
                chartPart.Relationships.Add (OpenXmlTransitionalPartTypes.ChartStyle.SourceRelationship,
                    this.PackageWriter.CreatePart (string.Format ("/word/charts/style{0}.xml", id), OpenXmlTransitionalPartTypes.ChartStyle.ContentType, (s) =>
                    {
                        s.Write (preserved.Style, 0, preserved.Style.Length);
                    }));
            // add color style
            if (preserved.ColorStyle != null)
                chartPart.Relationships.Add (OpenXmlTransitionalPartTypes.ChartColorStyle.SourceRelationship,
                    this.PackageWriter.CreatePart (string.Format ("/word/charts/colors{0}.xml", id), OpenXmlTransitionalPartTypes.ChartColorStyle.ContentType, (s) => 
                    {
                        s.Write (preserved.ColorStyle, 0, preserved.ColorStyle.Length);
                    }));

            // create & write chart itself
            id = 0;
            var excelPath = "/word/embeddings/Microsoft_Excel_Worksheet.xlsx";
            while ((this.Preservation != null && this.Preservation.PreservedChartPaths.ContainsKey (excelPath)) || this.ChartParts.Contains(excelPath))
                excelPath = string.Format ("/word/embeddings/Microsoft_Excel_Worksheet{0}.xlsx", ++id);

            // The workbook is detached for writing, and the finally block reattaches it to the
            // chart even if creating or writing the part throws.
            var excelFile = SpreadsheetUtility.DetachChart (chart.ExcelChart);

            string excelId;
            try {
                excelId = chartPart.Relationships.Add ("http://schemas.openxmlformats.org/officeDocument/2006/relationships/package", 
                                            this.PackageWriter.CreatePart (
                                                excelPath,
                                                "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet",
                                                s => SpreadsheetUtility.WriteFile(excelFile, s),
                                                compress: false)).Id;
            }
            finally {
                SpreadsheetUtility.AttachChart (chart.ExcelChart, excelFile);
            }
            // The chart XML is written after the workbook relationship exists, because it needs
            // excelId.
            using (var stream = chartPart.GetStream ())
                SpreadsheetUtility.WriteChart (chart.ExcelChart, excelId, stream);
            // Recording the workbook path makes the next SaveChart call pick a different name.
            this.ChartParts.Add (excelPath);

            // Relationship numbering restarts at ChartId1 for every chart, and
            // GenerateRelationshipId steps past ids already in rels or preservedRels.
            id = 1;
            var relId = this.GenerateRelationshipId ("ChartId", rels, preservedRels, ref id);
            rels.Add (new KeyValuePair<string, Relationship> (relId,
                new Relationship (chartPath.Substring ("/word/".Length), OpenXmlTransitionalPartTypes.Chart.SourceRelationship)));
            return relId;
        }

        /// <summary>
        /// The search runs only when preservation data exists, and it steps the number until the
        /// full path is neither preserved nor already assigned. Because the full path includes the
        /// extension, image2 of one format and image2 of another can both exist. Without
        /// preservation the proposal is used as is; Count + 1 is always new there because each
        /// added stream raises Count.
        /// </summary>
        void GetNextAvailablePicturePath (int proposedId, PictureFormat pictureFormat, out string relativeImagePath, out string absoluteImagePath) {
            relativeImagePath = "media/image" + proposedId + PictureData.GetPictureExtension (pictureFormat);
            absoluteImagePath = "/word/" + relativeImagePath;

            if (this.Preservation != null)
                while (this.Preservation.PreservedImagePaths.ContainsKey (absoluteImagePath) || this.PicturePaths.Values.Contains (absoluteImagePath))
                {
                    ++proposedId;
                    relativeImagePath = "media/image" + proposedId + PictureData.GetPictureExtension (pictureFormat);
                    absoluteImagePath = "/word/" + relativeImagePath;
                }
        }

        /// <summary>
        /// Increments the caller's counter through ref until prefix plus number is unused, so the
        /// counter ends at the number actually taken.
        /// </summary>
        string GenerateRelationshipId (string prefix, IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels, ref int id) {
            string rId = prefix + id;

            while (ContainsRelationshipId (rels, preservedRels, rId))
                rId = prefix + ++id;

            return rId;
        }

        /// <summary>
        /// preservedRels must not be null; it is checked by key first, then rels is scanned
        /// linearly.
        /// </summary>
        bool ContainsRelationshipId (IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels, string rId) {
            if (preservedRels.ContainsKey (rId))
                return true;
            foreach (var entry in rels)
                if (entry.Key == rId)
                    return true;
            return false;
        }

        #region Low-level writing utility methods

        /// <summary>
        /// The relationship is recorded before the part is created; compress is passed through to
        /// the package writer.
        /// </summary>
        public void WritePart (string packageRelationshipType, string partPath, string partContentType, Action<Stream> writeAction, bool compress = true, bool isPackageRelationshipTypeSuffix = true) {
            if (packageRelationshipType != null)
                this.AddRelationship (partPath, packageRelationshipType, isPackageRelationshipTypeSuffix);
            this.PackageWriter.CreatePart (partPath, partContentType, s => writeAction(s), compress);
        }

        /// <summary>
        /// Each call creates an XWriter through CreateWriter and disposes it after writeAction
        /// returns, with compression left at the default.
        /// </summary>
        public void WriteOpenXmlPart (string packageRelationshipType, string partPath, string partContentType, Action<XWriter> writeAction, bool isPackageRelationshipTypeSuffix = true) {
            this.WritePart (packageRelationshipType, partPath, partContentType, 
                stream => {
                    using (var writer = CreateWriter (stream))
                        writeAction (writer);
                }, 
                isPackageRelationshipTypeSuffix: isPackageRelationshipTypeSuffix);
        }

        /// <summary>
        /// Keeps the path after its second slash, e.g. "/word/document.xml" becomes "document.xml";
        /// a path with no later slash is kept whole because IndexOf returns -1. The key is left
        /// null, so no relationship id is chosen here.
        /// </summary>
        void AddRelationship (string absolutePath, string type, bool isTypeSuffix = true) {
            var rel = new Relationship (absolutePath.Substring (absolutePath.IndexOf ('/', 1) + 1), isTypeSuffix ? "http://schemas.openxmlformats.org/officeDocument/2006/relationships/" + type : type);
            DocumentRels.Add (new KeyValuePair<string, Relationship> (null, rel));
        }

        /// <summary>
        /// Null or empty lists produce no relationships part at all.
        /// </summary>
        public void WriteRelationships (ICollection<KeyValuePair<string, Relationship>> rels, string partPath) {
            if (rels == null || rels.Count == 0)
                return;

            this.PackageWriter.CreatePart (PackagePathHelper.GetRelationshipPartPath (partPath), "application/vnd.openxmlformats-package.relationships+xml",
                (stream) => {
                    using (var writer = new XWriter (stream)) {
                        writer.WriteStartElement ("Relationships");
                        writer.WriteAttribute ("xmlns", "http://schemas.openxmlformats.org/package/2006/relationships");
                        foreach (var rel in rels)
                            OpenXmlWriterHelper.WriteRelationship (writer, rel.Key, rel.Value.Target, rel.Value.Type, rel.Value.IsExternal);
                        writer.WriteEndElement ();
                    }
                });
        }

        /// <summary>
        /// Every part written through WriteOpenXmlPart uses this writer with the "w" prefix
        /// argument.
        /// </summary>
        public static XWriter CreateWriter (Stream stream) {
            return new XWriter (stream, "w");
        }

        #endregion

    }
}
