using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Document.OpenXml.Drawing;
using RalsaLin.Document.OpenXml.Packaging;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Collections;
using RalsaLin.IO;
using RalsaLin.OpenXml.IO;
using RalsaLin.WordprocessingML;

namespace RalsaLin.Document.OpenXml {

	/// <summary>Utility to read a Word file, which may or may not be part of Word DOM.</summary>
	internal sealed class ReadContext : IDisposable {

		/// <summary>Creates a context using an instance to read the file</summary>
		public ReadContext(PackageReader packageReader, string path, DocxLoadOptions loadOptions) {
			PackageReader = packageReader;
			Path = path;
			LoadOptions = loadOptions;
			PreserveUnsupportedFeatures = loadOptions.PreserveUnsupportedFeatures;//properly set if document not opened from a file
			Document = new DocumentModel();
			SupportedParts = new Dictionary<string, bool>();
			PicturePaths = new Dictionary<string, PictureData>();
			VmlShapeTypes = new Dictionary<string, VmlShapeType>();
			BookmarkIdToName = new Dictionary<int, string>();
		}

		/// <summary>Package reader used to read the document</summary>
		public PackageReader PackageReader { get; private set; }
		/// <summary>Load options to be used to loade the document</summary>
		public DocxLoadOptions LoadOptions { get; private set; }
		/// <summary>Path of the document file (or null if document not loaded from a file)</summary>
		public string Path { get; private set; }
		/// <summary>Document being loaded</summary>
		public DocumentModel Document { get; private set; }

		/// <summary>Collection of supported parts</summary>
		public IDictionary<string, bool> SupportedParts { get; private set; }
		/// <summary>Numbering definitions of the document</summary>
		public NumberingDefinitionsIn NumberingDefinitions { get; set; }
		/// <summary>Styles of the document</summary>
		public StyleDefinitionsIn StyleDefinitions { get; set; }
		///<summary>Dictionary of image paths for quick lookup</summary>
		public IDictionary<string, PictureData> PicturePaths { get; private set; }
		///<summary>VML shape types for quick lookup</summary>
		public IDictionary<string, VmlShapeType> VmlShapeTypes { get; private set; }
		/// <summary>Dictionary to connect bookmark IDs to their name</summary>
		public IDictionary<int, string> BookmarkIdToName { get; private set; }
		/// <summary>Indicates whether the document has a different header for even and odd pages</summary>
		public bool EvenAndOddHeaders { get; set; }
		/// <summary>Document theme to be applied to the DOM</summary>
		public Theme Theme { get; set; }
		/// <summary>Indicates whether unsupported should be preserved</summary>
		public bool PreserveUnsupportedFeatures { get; set; }
		///<summary>Footnotes not yet assigned</summary>
		public Dictionary<int, Note> Footnotes { get; set; }
		///<summary>Endnotes not yet assigned</summary>
		public Dictionary<int, Note> Endnotes { get; set; }

		/// <summary>Parts as relative document paths in the load source to the absolute path inside the package</summary>
		public ReadOnlyDictionary<string, string> Parts {
			get { return PackageReader.Parts; }
		}

		private readonly Dictionary<string, NonDisposableStream> partStreams = new Dictionary<string, NonDisposableStream>();

		/// <summary>Marks the chart targets of the relationships of the specified types as supported</summary>
		/// <param name="partTypes">The types of the relationships to mark as supported</param>
		private void MarkSupported(IDictionary<string, Relationship> relationships, params string[] partTypes) {
			if(partTypes == null || partTypes.Length == 0)
				return;
			foreach(var rel in relationships) {
				if(partTypes.Contains(rel.Value.Type, StringComparer.OrdinalIgnoreCase)) {
					var relativeDocumentRelationship = RelativeDocumentRelsToAbsolute(@"charts/" + rel.Value.Target, rel.Value.IsExternal);
					if(!SupportedParts.ContainsKey(relativeDocumentRelationship)) {
						SupportedParts.Add(relativeDocumentRelationship, true);
					}
				}
			}
		}

		/// <summary>Indicates that the relationships in the preserved XML are no longer supported (i.e. will not be preserved on re-save)<para>Unregisters the relationship target of any relationship ids in the preserved XML as supported.</para></summary>
		/// <param name="preservedXml">Preserved XML or OuterXml content that must be scanned for relationships</param>
		/// <param name="rels">Collection of relationships</param>
		public void UnsupportPreservedRelationships(string preservedXml, IDictionary<string, Relationship> rels) {
			foreach(var attr in OpenXmlReaderHelper.GetRelationshipAttributes(preservedXml))
				if(!string.IsNullOrEmpty(attr.Value))
					SupportedParts[RelativeDocumentRelsToAbsolute(rels[attr.Value])] = false;
		}

		/// <summary>Translates a relative reference to an ABSOLUTE PATH inside the document, taking into account Word's weirdness (/word/document.xml is at "document.xml"), or leaves an absolute reference as is. External absolute references may include file paths or URIs.</summary>
		/// <param name="relationship">The relationship whose target to translate</param>
		public static string RelativeDocumentRelsToAbsolute(Relationship relationship) { return RelativeDocumentRelsToAbsolute(relationship.Target, relationship.IsExternal); }
		/// <summary>Translates a relative reference to an ABSOLUTE PATH inside the document, taking into account Word's weirdness (/word/document.xml is at "document.xml"), or leaves an absolute reference as is. External absolute references may include file paths or URIs.</summary>
		/// <param name="target">The path to translate</param>
		/// <param name="isExternal">Whether the path is external to the package</param>
		public static string RelativeDocumentRelsToAbsolute(string target, bool isExternal) {
			if(isExternal) return target;
			if(target.StartsWith("/", StringComparison.Ordinal)) return target;
			else if(target.StartsWith("../")) return target.Substring(2);
			else return "/word/" + target;
		}

		/// <summary>(v, w:drawing) Reads the source picture data, or returns one from the cache</summary>
		public Picture ReadPictureStream(string rid, IDictionary<string, Relationship> rels) {
			if(string.IsNullOrEmpty(rid)) return null;
			var relationship = rels[rid];//this can be something else than an image "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", which means the image data must be considered to be not there.
			var relativeDocumentRelationship = RelativeDocumentRelsToAbsolute(relationship);
			if(!PicturePaths.TryGetValue(relativeDocumentRelationship, out var pictureData)) {
				if(relationship.IsExternal) {//load the external picture data into memory so it can properly support resizing and export, when possible
					if(!PictureData.TryGetPictureFormat(relativeDocumentRelationship, out var format))
						format = PictureFormat.Png;
					var filePath = PictureData.GetFullExternalPath(relativeDocumentRelationship, string.IsNullOrEmpty(Path) ? Path : System.IO.Path.GetDirectoryName(Path));
					pictureData = PictureData.Create(filePath, format);
					if(!SupportedParts.ContainsKey(relativeDocumentRelationship)) {
						SupportedParts.Add(relativeDocumentRelationship, true);
					}
				} else
					if(PackageReader.ReadPart(relativeDocumentRelationship, stream => {
						var captureStream = new MemoryStream();
						StreamHelper.WriteAll(stream, captureStream);
						pictureData = PictureData.Create(captureStream, relativeDocumentRelationship, false, null, false, false, null).Item1;
					})) {
					if(!SupportedParts.ContainsKey(relativeDocumentRelationship)) {
						SupportedParts.Add(relativeDocumentRelationship, true);
					}
				}
				PicturePaths.Add(relativeDocumentRelationship, pictureData);
			}
			if(!relationship.IsExternal && pictureData.Stream == null) return null;
			return new Picture(Document, pictureData);
		}

		/// <summary>Reads a chart from an Excel file saved inside the specified relationship. The chart cached data is also read so it can be transferred to a new Excel file in case it can't be opened with the full Excel engine. The Excel engine can't open partial content (such as a Word document) without Word being installed so an empty document is created in these cases to allow reading what is present (i.e. the chart).</summary>
		public Chart ReadChart(string rid, IDictionary<string, Relationship> rels) {
			if(!SpreadsheetUtility.IsLoaded || !rels.TryGetValue(rid, out var relationship)) return null;
			var relativeDocumentRelationship = RelativeDocumentRelsToAbsolute(relationship);
			object excelChart = null;
			var internalRelationshipIds = new List<string>();
			var generateFileFromChart = false;
			var preservedPart = new PreservedChartPart();
			Dictionary<string, Relationship> chartRelationships = new Dictionary<string, Relationship>();
			object originalExcelFile = null, generatedExcelFile = null, chartCachedData = null;
			PackageReader.ReadRelationships(relativeDocumentRelationship, chartRelationships);
			if(!chartRelationships.Any(r => r.Value.Type == @"http://schemas.openxmlformats.org/officeDocument/2006/relationships/package" || r.Value.Type == @"http://schemas.openxmlformats.org/officeDocument/2006/relationships/oleObject")) {//no embedded or linked source file: the Excel file must be generated from the chart cached data
				generateFileFromChart = true;
			}
			if(!ReadPart(relativeDocumentRelationship, (System.IO.Stream stream) => excelChart = SpreadsheetUtility.ReadChart(stream, PreserveUnsupportedFeatures, internalRelationshipIds, generateFileFromChart, out generatedExcelFile, out chartCachedData), false) || excelChart == null) return null;//don't mark this as supported: if the chart is associated with an unsupported, the general behavior is not to be supported
			foreach(var chartRel in chartRelationships) {
				switch(chartRel.Value.Type) {
					case @"http://schemas.openxmlformats.org/officeDocument/2006/relationships/package"://embedded source file
						if(System.IO.Path.GetExtension(chartRel.Value.Target).Equals(".xlsx", StringComparison.OrdinalIgnoreCase)) {//only Excel files are supported
							if(ReadStreamAndMarkAsSupported("/word" + RelativeDocumentRelsToAbsolute(chartRel.Value), stream => originalExcelFile = SpreadsheetUtility.ReadFile(stream))) {
								continue;
							}
							//the embedded file could not be read, so it is generated from the chart instead
						} 
						generateFileFromChart = true; 
						break;
					case @"http://schemas.openxmlformats.org/officeDocument/2006/relationships/oleObject"://externally linked source file
						var filePath = chartRel.Value.Target;
						if(filePath.StartsWith(@"file:///")) filePath = filePath.Substring(@"file:///".Length);//E.g. <Relationship Id="rId5" Type="http://schemas.openxmlformats.org/officeDocument/2006/relationships/oleObject" TargetMode="External" Target="file:///D:\Temp\Chart.xlsx"/>
						if(!System.IO.Path.GetExtension(chartRel.Value.Target).Equals(".xlsx", StringComparison.OrdinalIgnoreCase) || !System.IO.File.Exists(filePath)) {//only existing Excel files are supported
							generateFileFromChart = true;
							break;
						}
						using(var fileStream = new FileStream(filePath, FileMode.Open, FileAccess.Read))
							originalExcelFile = SpreadsheetUtility.ReadFile(fileStream);
						break;
					case @"http://schemas.microsoft.com/office/2011/relationships/chartStyle":
						ReadStreamAndMarkAsSupported(RelativeDocumentRelsToAbsolute(@"charts/" + chartRel.Value.Target, chartRel.Value.IsExternal), stream => preservedPart.Style = stream.ToArray());
						break;
					case @"http://schemas.microsoft.com/office/2011/relationships/chartColorStyle":
						ReadStreamAndMarkAsSupported(RelativeDocumentRelsToAbsolute(@"charts/" + chartRel.Value.Target, chartRel.Value.IsExternal), stream => preservedPart.ColorStyle = stream.ToArray());
						break;
					default: preservedPart.AddRelationship(chartRel); break;
				}
			}
			if(generateFileFromChart) {//generate the Excel file from the chart cached data, unless it was already generated while reading the chart
				if(generatedExcelFile == null) generatedExcelFile = SpreadsheetUtility.GenerateFileFromChartCachedData(chartCachedData, excelChart);
			}
			if(!SupportedParts.ContainsKey(relativeDocumentRelationship)) {
				SupportedParts.Add(relativeDocumentRelationship, true);
			}
			SpreadsheetUtility.AttachChart(excelChart, generatedExcelFile ?? originalExcelFile);
			var chart = new Chart(this.Document, excelChart);
			if(PreserveUnsupportedFeatures) chart.ChartTag = preservedPart;
			return chart;
		}

		/// <summary>Reads relationships from a the package or a part</summary>
		public void ReadRels(string filePath, IDictionary<string, Relationship> rels) { PackageReader.ReadRelationships(filePath, rels); }
		/// <summary>Reads a part with its path and marks it as supported content, if the part could be read.</summary>
		public bool ReadStreamAndMarkAsSupported(string path, Action<Stream> reader) {
			if(PackageReader.ReadPart(path, reader)) {
				if(!SupportedParts.ContainsKey(path)) {
					SupportedParts.Add(path, true);
				}
				return true;
			} else {
				return false;
			}
		}
		/// <summary>Reads a part, or its cached stream, if it can be read. If content is supported, the part is marked as supported, otherwise it is not.</summary>
		public bool ReadPart(string path, Action<Stream> reader, bool isSupported) {
			if(!isSupported) {
				//not supported: the part is cached in memory so it can be read again
				NonDisposableStream stream;
				if(!partStreams.TryGetValue(path, out stream)) {
					if(!PackageReader.ReadPart(path, (Stream partStream) => {
						stream = new NonDisposableStream(new MemoryStream());
						StreamHelper.WriteAll(partStream, stream.BaseStream);
					})) return false;
					partStreams.Add(path, stream);
				}
				stream.Position = 0;
				reader(stream);
				return true;
			} else return ReadStreamAndMarkAsSupported(path, reader);
		}

		private bool disposed = false;
		public void Dispose() {
			if(disposed) return;
			foreach(var partStream in partStreams.Values)
				partStream.BaseStream.Dispose();
			partStreams.Clear();
			disposed = true;
		}
	}
}
