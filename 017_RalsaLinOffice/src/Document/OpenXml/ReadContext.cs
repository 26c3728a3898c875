/*
 * Holds the shared state of one package load. It wraps a PackageReader, owns the DocumentModel
 * being built, and keeps lookup tables that the part readers fill and consult while walking the
 * package. Relationship targets are resolved to absolute part paths, and each part that gets
 * consumed is recorded in SupportedParts, so handled parts can be told apart from parts that are
 * unrecorded or flagged false. Pictures are cached per path, and charts are rebuilt through
 * SpreadsheetUtility together with their embedded, linked or generated workbook. Parts read
 * without marking are copied into memory once, replayed on later reads, and released by Dispose
 * once loading is done.
 */
using System.IO;

namespace RalsaLin.Office.Document.OpenXml
{
    using RalsaLin.Office.Collections;
    using RalsaLin.Office.Document.OpenXml.Drawing;
    using RalsaLin.Office.Document.OpenXml.Packaging;
    using RalsaLin.Office.Document.OpenXml.Preservation;
    using RalsaLin.Office.IO;
    using RalsaLin.Office.OpenXml.IO;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    internal sealed class ReadContext : IDisposable
    {
        private bool disposed;
        /// <summary>
        /// Copies of parts read through ReadPart with isSupported false, keyed by part path. Each
        /// copy is filled once from the package and rewound for every later read, and only Dispose
        /// releases them.
        /// </summary>
        private readonly Dictionary<string, NonDisposableStream> partStreams = new Dictionary<string, NonDisposableStream>();

        public PackageReader PackageReader
        {
            get;
            private set;
        }

        public ReadContext(PackageReader packageReader, string path, DocxLoadOptions loadOptions)
        {
            PackageReader = packageReader;
            this.Path = path;
            this.LoadOptions = loadOptions;
            // The flag is copied into its own settable property, so changing it during the load
            // leaves the options object untouched; a null loadOptions fails here.
            this.PreserveUnsupportedFeatures = loadOptions.PreserveUnsupportedFeatures;

            this.Document = new DocumentModel();
            this.SupportedParts = new Dictionary<string, bool>();
            this.PicturePaths = new Dictionary<string, PictureData>();
            this.VmlShapeTypes = new Dictionary<string, VmlShapeType>();
            this.BookmarkIdToName = new Dictionary<int, string>();
        }

        public ReadOnlyDictionary<string, string> Parts => this.PackageReader.Parts;

        public DocxLoadOptions LoadOptions
        {
            get;
            private set;
        }

        public string Path
        {
            get;
            private set;
        }

        public DocumentModel Document
        {
            get;
            private set;
        }

        /// <summary>
        /// Maps an absolute part path, such as "/word/media/image1.png", to whether the part was
        /// handled. Readers add true only when no entry exists yet, so the first mark stays, while
        /// UnsupportPreservedRelationships overwrites entries with false.
        /// </summary>
        public IDictionary<string, bool> SupportedParts
        {
            get;
            private set;
        }

        public NumberingDefinitionsIn NumberingDefinitions
        {
            get;
            set;
        }

        public StyleDefinitionsIn StyleDefinitions
        {
            get;
            set;
        }

        public IDictionary<string, PictureData> PicturePaths
        {
            get;
            private set;
        }

        public IDictionary<string, VmlShapeType> VmlShapeTypes
        {
            get;
            private set;
        }

        public IDictionary<int, string> BookmarkIdToName
        {
            get;
            private set;
        }

        public bool EvenAndOddHeaders
        {
            get;
            set;
        }

        public Theme Theme
        {
            get;
            set;
        }

        public bool PreserveUnsupportedFeatures
        {
            get;
            set;
        }

        public Dictionary<int, Note> Footnotes
        {
            get;
            set;
        }
        public Dictionary<int, Note> Endnotes
        {
            get;
            set;
        }

        /// <summary>
        /// Adds a true entry for the target of each relationship whose type matches one of
        /// partTypes, ignoring case. Targets are resolved under "charts/", so "a.xml" becomes
        /// "/word/charts/a.xml". With no types given, nothing is marked.
        /// </summary>
        private void MarkSupported(IDictionary<string, Relationship> relationships, params string[] partTypes)
        {
            if (partTypes == null || partTypes.Length == 0)
                return;

            foreach (KeyValuePair<string, Relationship> relationship in relationships)
            {
                if(partTypes.Contains(relationship.Value.Type, StringComparer.OrdinalIgnoreCase))
                {
                    string relationshipTarget = RelativeDocumentRelsToAbsolute("charts/" + relationship.Value.Target, relationship.Value.IsExternal);
                    if (!this.SupportedParts.ContainsKey(relationshipTarget))
                    {
                        this.SupportedParts.Add(relationshipTarget, true);
                    }
                }
            }
        }

        /// <summary>
        /// Each non-empty relationship attribute found in the preserved XML is looked up in rels by
        /// its id, and its resolved target is forced to false even if a reader marked it true
        /// earlier. An id absent from rels throws KeyNotFoundException.
        /// </summary>
        public void UnsupportPreservedRelationships(string preservedXml, IDictionary<string, Relationship> rels)
        {
            IEnumerable<KeyValuePair<string, string>> preservedRelationships =
                OpenXmlReaderHelper.GetRelationshipAttributes(preservedXml);

            foreach (KeyValuePair<string, string> relationship in preservedRelationships)
            {
                if(!string.IsNullOrEmpty(relationship.Value))
                {
                    this.SupportedParts[RelativeDocumentRelsToAbsolute(rels[relationship.Value])] = false;
                }
            }
        }

        #region Reader Helpers

        public static string RelativeDocumentRelsToAbsolute(Relationship relationship)
        {
            return RelativeDocumentRelsToAbsolute(relationship.Target, relationship.IsExternal);
        }

        /// <summary>
        /// Turns a target taken from the main document part's relationships into a package path.
        /// External targets and targets already starting with "/" come back unchanged.
        /// "../media/a.png" drops its first two characters to give "/media/a.png". Any other
        /// target, such as "media/a.png", is placed under the word folder as "/word/media/a.png".
        /// </summary>
        public static string RelativeDocumentRelsToAbsolute(string target, bool isExternal)
        {
            if (isExternal)
            {
                return target;
            }

            if (target.StartsWith(@"/", StringComparison.Ordinal))
            {
                return target;
            }
            else if (target.StartsWith("../"))
            {
                return target.Substring(2);
            }
            return "/word/" + target;
        }

        /// <summary>
        /// Builds a Picture for a relationship id and reads each resolved path at most once. The
        /// result is cached in PicturePaths, including a null when the part cannot be read, and
        /// later calls for the same path reuse it. An empty rid yields null, while an id missing
        /// from rels throws KeyNotFoundException.
        /// </summary>
        public Picture ReadPictureStream(string rid, IDictionary<string, Relationship> rels)
        {
            if (string.IsNullOrEmpty(rid)) return null;

            Relationship relationship = rels[rid];
            string path = RelativeDocumentRelsToAbsolute(relationship);
            PictureData pictureData;
            if (!PicturePaths.TryGetValue(path, out pictureData))
            {
                if (relationship.IsExternal)
                {
                    // An external link is not read. Its format is guessed from the path, falling
                    // back to Png, and its location is resolved against the folder of the loaded
                    // file, or against Path itself when Path is null or empty.
                    PictureFormat format;
                    if (!PictureData.TryGetPictureFormat(path, out format))
                        format = PictureFormat.Png; //Unsupported

                    var fullPath = PictureData.GetFullExternalPath(path,
                        string.IsNullOrEmpty(this.Path) ? this.Path : System.IO.Path.GetDirectoryName(this.Path));
                    pictureData = PictureData.Create(fullPath, format);                    
                    //Mark as supported. No need to load because we cannot write it down
                    if (!this.SupportedParts.ContainsKey(path))
                    {
                        this.SupportedParts.Add(path, true);
                    }
                }
                else if(this.PackageReader.ReadPart(path, stream =>
                {
                    MemoryStream ms = new MemoryStream();
                    StreamHelper.WriteAll(stream, ms);
                    pictureData = PictureData.Create(ms, path).Item1;
                }))
                {
                    if (!this.SupportedParts.ContainsKey(path))
                    {
                        this.SupportedParts.Add(path, true);
                    }
                }
                this.PicturePaths.Add(path, pictureData);
            }
            // Internal pictures without data give null. An external picture always yields a
            // Picture, since its data refers to a file outside the package.
            if (!relationship.IsExternal && (pictureData == null || pictureData.Stream == null)) { return null; }
            return new Picture(Document, pictureData);
        }


        /// <summary>
        /// Rebuilds a chart part as a SpreadsheetUtility chart and ties it to a workbook. That is
        /// the linked or embedded .xlsx when one can be read, otherwise a workbook generated from
        /// the chart's cached values. Returns null when spreadsheet support is not loaded, the rid
        /// is unknown, or the chart part cannot be read.
        /// </summary>
        public Chart ReadChart(string rid, IDictionary<string, Relationship> rels)
        {
            Relationship relationship;
            if (!SpreadsheetUtility.IsLoaded
                || !rels.TryGetValue(rid, out relationship))
            {
                return null;
            }
            string chartPath = RelativeDocumentRelsToAbsolute(relationship);

            object excelChart = null;
            List<string> internalRelationshipIds = new List<string>();
            bool generateFileFromChart = false;
            object generatedExcelFile = null;
            object chartCachedData = null;
            PreservedChartPart preservedPart = new PreservedChartPart();
            
            var relationships = new Dictionary<string, Relationship>();
            object originalExcelFile = null;

            PackageReader.ReadRelationships(chartPath, relationships);

            // Without a package or oleObject relationship there is no source workbook, so the
            // chart reader is asked up front to generate one.
            if (!relationships.Any(r => r.Value.Type == "http://schemas.openxmlformats.org/officeDocument/2006/relationships/package" ||
                                        r.Value.Type == "http://schemas.openxmlformats.org/officeDocument/2006/relationships/oleObject"))
            {
                generateFileFromChart = true;
            }

            // The chart part is read through the cached, unmarked path; it is marked supported
            // only after the whole chart has been built.
            if (!ReadPart(chartPath, stream =>
                        excelChart = SpreadsheetUtility.ReadChart(stream, this.PreserveUnsupportedFeatures,
                        internalRelationshipIds, generateFileFromChart, out generatedExcelFile, out chartCachedData),
                             false) || excelChart == null)
            {
                return null;
            }

            foreach (var rel in relationships)
            {
                switch (rel.Value.Type)
                {
                    case "http://schemas.openxmlformats.org/officeDocument/2006/relationships/oleObject":
                        string originalFilePath = rel.Value.Target;
                        if (originalFilePath.StartsWith("file:///")) originalFilePath = originalFilePath.Substring("file:///".Length);
                        //in some cases, it may not a excel file even if it is an OleObject, then we need to generate the file for viewing
                        if (!System.IO.Path.GetExtension(rel.Value.Target).Equals(@".xlsx", StringComparison.OrdinalIgnoreCase)
                            || !File.Exists(originalFilePath))
                        {
                            generateFileFromChart = true;
                        }
                        else
                        {
                            using (var fileStream = new FileStream(originalFilePath, FileMode.Open, FileAccess.Read))
                            {
                                originalExcelFile = SpreadsheetUtility.ReadFile(fileStream);
                            }
                        }
                        break;
                    case "http://schemas.openxmlformats.org/officeDocument/2006/relationships/package":
                        // An embedded workbook path gets "/word" in front of the resolved target,
                        // so "../embeddings/a.xlsx" becomes "/word/embeddings/a.xlsx". Anything
                        // other than a readable .xlsx falls back to a generated workbook.
                        if (System.IO.Path.GetExtension(rel.Value.Target).Equals(@".xlsx", StringComparison.OrdinalIgnoreCase)
                                && ReadStreamAndMarkAsSupported("/word"+RelativeDocumentRelsToAbsolute(rel.Value),
                                stream => originalExcelFile = SpreadsheetUtility.ReadFile(stream))){
                            //chart is native xlsx chart
                        }
                        else
                        {
                            generateFileFromChart = true;
                        }
                        break;
                    // Chart style and color style parts are kept as raw bytes on the preserved
                    // part and marked supported; any other relationship is carried along on the
                    // preserved part unchanged.
                    case "http://schemas.microsoft.com/office/2011/relationships/chartStyle":
                        ReadStreamAndMarkAsSupported(RelativeDocumentRelsToAbsolute("charts/"+rel.Value.Target, rel.Value.IsExternal),
                            stream => preservedPart.Style = stream.ToArray());
                        break;
                    case "http://schemas.microsoft.com/office/2011/relationships/chartColorStyle":
                        ReadStreamAndMarkAsSupported(RelativeDocumentRelsToAbsolute("charts/" + rel.Value.Target, rel.Value.IsExternal),
                            stream => preservedPart.ColorStyle = stream.ToArray());
                        break;
                    default:
                        preservedPart.AddRelationship(rel);
                        break;
                }
            }

            // A workbook is generated from cached data only when one is needed and the chart
            // reader did not already return one. When attaching, a generated workbook takes
            // precedence over the original.
            if (generateFileFromChart && generatedExcelFile == null)
            {
                generatedExcelFile = SpreadsheetUtility.GenerateFileFromChartCachedData(chartCachedData, excelChart);
            }
            if (!SupportedParts.ContainsKey(chartPath))
            {
                SupportedParts.Add(chartPath, true);
            }
            SpreadsheetUtility.AttachChart(excelChart, generatedExcelFile != null ? generatedExcelFile : originalExcelFile);
            var chart = new Chart(this.Document, excelChart);

            if (this.PreserveUnsupportedFeatures)
            {
                chart.ChartTag = preservedPart;
            }
            return chart;
        }

        public void ReadRels(string filePath, IDictionary<string, Relationship> rels)
        {
            this.PackageReader.ReadRelationships(filePath, rels);
        }

        /// <summary>
        /// Runs reader over a package part and, when the part exists, records it as supported
        /// unless an entry is already present; returns whether the part was read.
        /// </summary>
        public bool ReadStreamAndMarkAsSupported(string path, Action<Stream> reader)
        {
            if (this.PackageReader.ReadPart(path, reader))
            {
                //Mark part as supported if has preserved xml
                if (!this.SupportedParts.ContainsKey(path))
                {
                    this.SupportedParts.Add(path, true);
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Reads a part into reader. With isSupported true this is ReadStreamAndMarkAsSupported.
        /// With false, the part is copied once into partStreams, rewound to position 0 before every
        /// call so each reader starts at the beginning, and left unmarked. Returns false only when
        /// the package has no such part.
        /// </summary>
        public bool ReadPart(string path, Action<Stream> reader, bool isSupported)
        {
            if (!isSupported)
            {
                NonDisposableStream partStream;
                if (!this.partStreams.TryGetValue(path, out partStream))
                {
                    if (!this.PackageReader.ReadPart(path, stream =>
                        {
                            partStream = new NonDisposableStream(new MemoryStream());
                            StreamHelper.WriteAll(stream, partStream.BaseStream);
                        }))
                    {
                        return false;
                    }

                    this.partStreams.Add(path, partStream);
                }

                partStream.Position = 0;
                reader(partStream);
                return true;
            }
            else
            {
                return this.ReadStreamAndMarkAsSupported(path, reader);
            }
        }

        /// <summary>
        /// Releases the memory behind every cached part copy; a second call does nothing because of
        /// the disposed flag.
        /// </summary>
        public void Dispose()
        {
            if (this.disposed)
            {
                return;
            }

            foreach (var stream in this.partStreams.Values)
            {
                stream.BaseStream.Dispose();
            }
            this.partStreams.Clear();

            this.disposed = true;
        }
        #endregion
    }
}
