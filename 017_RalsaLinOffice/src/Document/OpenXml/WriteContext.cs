namespace RalsaLin.Office.Document.OpenXml
{
	using System;
	using System.Collections.Generic;
	using System.Diagnostics.CodeAnalysis;
	using System.Drawing.Drawing2D;
	using System.Drawing.Imaging;
	using System.IO;
	using RalsaLin.Office.Collections;
	using RalsaLin.Office.Diagnostics.ContractsExtensions;
	using RalsaLin.Office.Document.Drawing;
	using RalsaLin.Office.Document.Globalization;
	using RalsaLin.Office.Document.OpenXml.Drawing;
	using RalsaLin.Office.Document.OpenXml.Packaging;
	using RalsaLin.Office.Document.OpenXml.Preservation;
	using RalsaLin.Office.Document.Tables;
	using RalsaLin.Office.Document.Tags;
	using RalsaLin.Office.Document.Utilities;
	using RalsaLin.Office.IO;
	using RalsaLin.Office.OpenXml;
	using RalsaLin.Office.OpenXml.Drawing;
	using RalsaLin.Office.OpenXml.Xml;
	using RalsaLin.Office.Packaging;
	using RalsaLin.Office.Text;

	/// <summary>
	/// Holds context information relevant to the write process
	/// </summary>
	[SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling", Justification = "This class acts as an aggregator of all the classes that contribute to writing a document part. We keep information that is needed by different subsystems in this single storage place.")]
	internal sealed class WriteContext
	{
		/// <summary>
		/// Null unless SaveOptions.ImageDpi is positive. When null, pictures are written from their
		/// own streams.
		/// </summary>
		private readonly PictureResampledCache resampledPicturesCache;

		/// <summary>
		/// Initializes a new instance of the WriteContext class
		/// </summary>
		/// <param name="packageWriter">A package to write the contents to</param>
		/// <param name="saveOptions">Specific information about the DocX files being saved to.</param>
		/// <param name="document">The model for the document to write</param>
		/// <param name="progressTracker">Tracks writing progress</param>
		public WriteContext(PackageWriter packageWriter, DocxSaveOptions saveOptions, DocumentModel document, IProgressTracker progressTracker)
		{
			// Zero or a negative ImageDpi turns resampling off, so the list items are not
			// calculated.
			if (saveOptions.ImageDpi > 0)
				this.resampledPicturesCache = new PictureResampledCache(document, document.CalculateListItems(false), saveOptions.ImageDpi);

			this.PackageWriter = packageWriter;
			this.SaveOptions = saveOptions;
			this.Document = document;
			this.ProgressTracker = progressTracker;
			// Entries added through AddRelationship have a null key, so no id is chosen here.
			this.DocumentRels = new List<KeyValuePair<string, Relationship>>();
			this.NumberingDefinitions = new NumberingDefinitionsOut(document.Styles.NoNum);
			this.StyleDefinitions = new StyleDefinitionsOut();
			// Keyed by the stream instance, not its content. Pictures sharing one MemoryStream
			// therefore share one media part.
			this.PicturePaths = new Dictionary<MemoryStream, string>();
			this.ChartParts = new List<string>();
			this.VmlShapeTypes = new Dictionary<string, string>();
			this.DrawingIdManager = DrawingIdManager.Create(document);
			this.BookmarkNameToId = new Dictionary<string, Tuple<int, bool>>();
			// Last in, first out: WriteReferencedParts runs these actions in the reverse of the
			// order they were pushed.
			this.PostponedActions = new Stack<Action>();
			// Computed once here. Header or footer changes made after construction are not
			// reflected.
			this.EvenAndOddHeaders = WriteEvenAndOddHeaders(document);
			// Null when the document's Tag is not preservation data. Every use in this class
			// checks for null.
			this.Preservation = document.Tag as DocumentPreservationData;
			this.EmptyParagraph = new Paragraph(document);
			this.DefaultTableCell = new TableCell(document, new[] { this.EmptyParagraph });
			this.DefaultTableRow = new TableRow(document, new[] { this.DefaultTableCell });
			this.EmptyTableRow = new TableRow(document);
			// Must run after StyleDefinitions is assigned above.
			this.StyleDefinitions.AddStyles(document.Styles);
		}

		#region Properties

		/// <summary>
		/// The package to write resulting output to
		/// </summary>
		public PackageWriter PackageWriter { get; private set; }

		/// <summary>
		/// Gets the additional information relevant to saving to the Docx file format. Never null.
		/// </summary>
		public DocxSaveOptions SaveOptions { get; private set; }

		/// <summary>
		/// The model of the document to write
		/// </summary>
		public DocumentModel Document { get; private set; }

		/// <summary>
		/// Gets an object that tracks the the progress of the write process. Never null.
		/// </summary>
		public IProgressTracker ProgressTracker { get; private set; }

		/// <summary>
		/// A collection of document relationships not corresponding to preserved parts
		/// </summary>
		/// <remarks>While establishing relationship IDs, these IDs shall never be duplicated.</remarks>
		public IList<KeyValuePair<string, Relationship>> DocumentRels { get; private set; }

		/// <summary>
		/// Holds relationship IDs and indexes for numbering
		/// </summary>
		public NumberingDefinitionsOut NumberingDefinitions { get; private set; }

		/// <summary>
		/// Holds relationship IDs and indexes for styles
		/// </summary>
		public StyleDefinitionsOut StyleDefinitions { get; private set; }

		/// <summary>
		/// Gets a collection of paths to pictures referenced from the document
		/// </summary>
		public IDictionary<MemoryStream, string> PicturePaths { get; private set; }

		/// <summary>
		/// Gets parts where charts are located.
		/// </summary>
		/// <remarks>
		/// To prevent from saving a chart in two different locations (standard & preserved),
		/// and also to prevent from having more than one chart stored in a same part.
		/// </remarks>
		public IList<string> ChartParts { get; private set; }

		/// <summary>
		/// Holds ids and types for VML pictures
		/// </summary>
		public IDictionary<string, string> VmlShapeTypes { get; private set; }

		/// <summary>
		/// Holds and generates new ids for DrawingML drawings
		/// </summary>
		public DrawingIdManager DrawingIdManager { get; private set; }

		/// <summary>
		/// A collection of bookmark names and their corresponding ids.
		/// </summary>
		/// <remarks>Used to ensure bookmarks with the same name receive the same ID when they are in headers, footers, main document body, footnote or endnote parts.</remarks>
		public IDictionary<string, Tuple<int, bool>> BookmarkNameToId { get; private set; }

		/// <summary>
		/// A collection of actions that shall be executed when writing is about to finish.
		/// </summary>
		public Stack<Action> PostponedActions { get; private set; }

		/// <summary>
		/// A boolean value indicating whether there's any different first or even headers or footers in the document
		/// </summary>
		public bool EvenAndOddHeaders { get; private set; }

		/// <summary>
		/// Contains everything needed to preserve the OOXML the library does not understand
		/// </summary>
		public DocumentPreservationData Preservation { get; private set; }

		/// <summary>
		/// Gets the paragraph remarking the end of the document. Never null.
		/// </summary>
		public Paragraph EmptyParagraph { get; private set; }

		/// <summary>
		/// Gets the default table cell needed to save tables to the document tail. Never null.
		/// </summary>
		public TableCell DefaultTableCell { get; private set; }

		/// <summary>
		/// Gets the default table row needed to save tables to the document tail. Never null.
		/// </summary>
		public TableRow DefaultTableRow { get; private set; }

		/// <summary>
		/// Gets the default empty table row needed to save tables to the document tail. Never null.
		/// </summary>
		public TableRow EmptyTableRow { get; private set; }

		/// <summary>
		/// Footnotes to be written
		/// </summary>
		public Dictionary<int, Note> Footnotes { get; set; }

		/// <summary>
		/// Endnotes to be written
		/// </summary>
		public Dictionary<int, Note> Endnotes { get; set; }

		/// <summary>
		/// A boolean value indicating whether paragraph IDs need to be written.
		/// </summary>
		public bool WriteParagraphIds { get; set; }

		/// <summary>
		/// A boolean value indicating whether the current document will need a background.
		/// </summary>
		public bool DocumentHasBackground
		{
			get
			{
				// Only the first section's page color counts. The Count check keeps a document
				// with no sections from indexing an empty list.
				return (this.Document.Sections.Count > 0 && !this.Document.Sections[0].PageSetup.PageColor.IsEmpty)
					|| (this.Preservation != null && !string.IsNullOrEmpty(this.Preservation.PreservedBackground));
			}
		}

		#endregion

		public void WriteReferencedParts()
		{
			// Count is re-read on every pass, so an action that pushes more actions also gets
			// those run before this returns.
			while (this.PostponedActions.Count > 0)
				this.PostponedActions.Pop()();
		}

		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Cyclomatic complexity is caused by nested collections")]
		private static bool WriteEvenAndOddHeaders(DocumentModel document)
		{
			foreach (var section in document.Sections)
			{
				var headersFooters = section.HeadersFooters;
				// Returns true as soon as any section has an even header or an even footer.
				if (headersFooters[HeaderFooterType.FooterEven] != null || headersFooters[HeaderFooterType.HeaderEven] != null)
					return true;
			}

			return false;
		}

		#region Pictures

		/// <summary>
		/// Returns the picture's relationship id within rels. For an embedded picture the bytes are
		/// not written now; a postponed action writes them when WriteReferencedParts runs.
		/// </summary>
		public string SavePictureStream(Picture picture, IDictionary<string, string> pathToRid, IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels)
		{
			string absoluteImagePath = null;
			string relativeImagePath = null;

			// If not an external reference, we must check for actual image paths.
			if (string.IsNullOrEmpty(picture.Link))
			{
				if (!this.PicturePaths.TryGetValue(picture.PictureStream, out absoluteImagePath))
				{
					// The first proposal follows the count, e.g. with 3 pictures stored it tries
					// "media/image4" plus the format's extension.
					GetNextAvailablePicturePath(proposedId: this.PicturePaths.Count + 1, pictureFormat: picture.Format, relativeImagePath: out relativeImagePath, absoluteImagePath: out absoluteImagePath);
					this.PicturePaths.Add(picture.PictureStream, absoluteImagePath);
					this.PostponedActions.Push
					(
						delegate
						{
							Stream pictureStream;
							// The resampled copy is used only for pictures that have a parent. It
							// is looked up when the action runs, not when it is queued.
							if (this.resampledPicturesCache != null && picture.Parent != null)
								pictureStream = this.resampledPicturesCache[picture];
							else
								pictureStream = picture.PictureStream;

							// Rewound because the same stream may already have been read.
							pictureStream.Seek(0, SeekOrigin.Begin);
							// The last argument is true only for EMF and WMF, so only those parts
							// are compressed.
							this.PackageWriter.CreatePart
							(
								absoluteImagePath,
								OpenXmlWriterHelper.GetImageContentType(picture.Format),
								delegate(Stream stream)
								{
									StreamHelper.WriteAll(pictureStream, stream);
								},
								picture.Format == PictureFormat.Emf || picture.Format == PictureFormat.Wmf
							);
						}
					);
				}
			}
			else
				absoluteImagePath = relativeImagePath = picture.Link;

			// If no relative path retrieved, we trim the part path used for export, as well as the image part path.
			if (relativeImagePath == null)
				relativeImagePath = absoluteImagePath.Substring("/word/".Length);

			// Add the ID to the export dictionary if it does not exist yet.
			int nextId = pathToRid.Count + 1;
			string pictureRid = null;
			// The same image path inside one part reuses its id, so each image gets one
			// relationship per part.
			if (!pathToRid.TryGetValue(absoluteImagePath, out pictureRid))
			{
				// Starts at pathToRid.Count + 1 and moves up past ids used in rels or
				// preservedRels, e.g. if "PictureId3" is taken it tries "PictureId4".
				pictureRid = GenerateRelationshipId("PictureId", rels, preservedRels, ref nextId);
				pathToRid.Add(absoluteImagePath, pictureRid);
				// Marked external only for linked pictures, whose target is the link text as
				// given.
				rels.Add(new KeyValuePair<string, Relationship>(pictureRid, new Relationship(relativeImagePath, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", !string.IsNullOrEmpty(picture.Link))));
			}

			return pictureRid;
		}

		#endregion

		#region Charts

		/// <summary>
		/// Saves a chart to its destination in the package.
		/// </summary>
		/// <param name="chart">The chart this method will save to the package.</param>
		/// <param name="rels">The associated part rels collection.</param>
		/// <returns>The part's relationship Id.</returns>
		public string SaveChart(Chart chart, IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels)
		{
			// This number also names the style and colors parts, so they share the chart's index.
			int chartNumber = 1;
			
			// Find a chart path we can save to
			string path = string.Format("/word/charts/chart{0}.xml", chartNumber);
			// Skips paths kept from the source file and paths already written in this save.
			while (
				(this.Preservation != null && this.Preservation.PreservedChartPaths.ContainsKey(path)) ||
				this.ChartParts.Contains(path)
			)
			{
				path = string.Format("/word/charts/chart{0}.xml", ++chartNumber);
			}

			// Created with no writer. The XML is written below through GetStream, once the
			// workbook relationship id is known.
			Part part = this.PackageWriter.CreatePart(path, OpenXmlTransitionalPartTypes.Chart.ContentType, (Action<Stream>)null, true);
			// Recorded at once, so a later call cannot pick the same path.
			this.ChartParts.Add(path);

			// This is used ti find out whether we are storing a preserved chart or a new one.
			PreservedChartPart preserved = chart.ChartTag as PreservedChartPart ?? new PreservedChartPart();

			// Save chart relationships (will be relationships over text frame size, art borders ...)
			foreach (var entry in preserved.Relationships)
			{
				// Preserved relationships keep their ids from the source file.
				part.Relationships.Add(entry.Key, entry.Value.Type, entry.Value.Target, false);
			}

			// Save chart style if found
			if (preserved.Style != null)
			{
				part.Relationships.Add
				(
					OpenXmlTransitionalPartTypes.ChartStyle.SourceRelationship,
					this.PackageWriter.CreatePart
					(
						string.Format("/word/charts/style{0}.xml", chartNumber),
						OpenXmlTransitionalPartTypes.ChartStyle.ContentType,
						(stream) => stream.Write(preserved.Style, 0, preserved.Style.Length),
						true
					)
				);
			}

			// Save chart color style if found
			if (preserved.ColorStyle != null)
			{
				part.Relationships.Add
				(
					OpenXmlTransitionalPartTypes.ChartColorStyle.SourceRelationship,
					this.PackageWriter.CreatePart
					(
						string.Format("/word/charts/colors{0}.xml", chartNumber),
						OpenXmlTransitionalPartTypes.ChartColorStyle.ContentType,
						(stream) => stream.Write(preserved.ColorStyle, 0, preserved.ColorStyle.Length),
						true
					)
				);
			}

			// Find out the excel chart path we can save to
			chartNumber = 0;
			// The first workbook has no number, then 1, 2 and so on, e.g.
			// "Microsoft_Excel_Worksheet1.xlsx". Preserved spreadsheet parts are in
			// PreservedChartPaths, so they are skipped too.
			string excelChartPath = "/word/embeddings/Microsoft_Excel_Worksheet.xlsx";
			while (
				(this.Preservation != null && this.Preservation.PreservedChartPaths.ContainsKey(excelChartPath)) ||
				this.ChartParts.Contains(excelChartPath)
			)
			{
				excelChartPath = string.Format("/word/embeddings/Microsoft_Excel_Worksheet{0}.xlsx", ++chartNumber);
			}

			// Detach from the other document, save the workbook to the package, and then reattach
			string relationshipId;
			// The finally block reattaches the chart even if writing the workbook throws.
			object excelFile = SpreadsheetUtility.DetachChart(chart.ExcelChart);
			try
			{
				Part excelPart = this.PackageWriter.CreatePart
				(
					excelChartPath,
					"application/vnd.openxmlformats-officedocument.spreadsheetml.sheet",
					(stream) => SpreadsheetUtility.WriteFile(excelFile, stream),
					false
				);

				// WriteChart needs this id to point the chart XML at its embedded workbook.
				relationshipId = part.Relationships.Add("http://schemas.openxmlformats.org/officeDocument/2006/relationships/package", excelPart).Id;
			}
			finally
			{
				SpreadsheetUtility.AttachChart(chart.ExcelChart, excelFile);
			}

			// Write the chart XML
			using (Stream stream = part.GetStream())
			{
				SpreadsheetUtility.WriteChart(chart.ExcelChart, relationshipId, stream);
			}

			// Reserves the workbook path against later charts.
			this.ChartParts.Add(excelChartPath);

			// Hook the chart to the document
			chartNumber = 1;
			// Reset so the search starts at "ChartId1" among this part's relationships.
			string pictureRid = GenerateRelationshipId("ChartId", rels, preservedRels, ref chartNumber);
			// Target is relative to "/word/", e.g. "charts/chart2.xml".
			rels.Add(new KeyValuePair<string, Relationship>(pictureRid, new Relationship(path.Substring("/word/".Length), OpenXmlTransitionalPartTypes.Chart.SourceRelationship, false)));

			return pictureRid;
		}

		#endregion

		#region Packaging

		/// <summary>
		/// Gets the next available path to a new picture part
		/// </summary>
		/// <param name="proposedId">The proposed part id to use</param>
		/// <param name="pictureFormat">The picture format</param>
		/// <param name="relativeImagePath">Returns the next free relative picture path</param>
		/// <param name="absoluteImagePath">Returns the next free absolute picture path</param>
		/// <remarks>Checks the preservation data for any conflicting picture paths</remarks>
		private void GetNextAvailablePicturePath(int proposedId, PictureFormat pictureFormat, out string relativeImagePath, out string absoluteImagePath)
		{
			// Relative and basic absolute paths
			relativeImagePath = "media/image" + proposedId + PictureData.GetPictureExtension(pictureFormat);
			// Without preservation data, the proposed id is used without a collision check.
			absoluteImagePath = "/word/" + relativeImagePath;

			// Check against preservation paths
			if (this.Preservation != null)
			{
				while (
					this.Preservation.PreservedImagePaths.ContainsKey(absoluteImagePath) ||
					this.PicturePaths.Values.Contains(absoluteImagePath)
				)
				{
					// Also skips paths taken by pictures already stored in this save.
					proposedId++;
					relativeImagePath = "media/image" + proposedId + PictureData.GetPictureExtension(pictureFormat);
					absoluteImagePath = "/word/" + relativeImagePath;
				}
			}
		}

		/// <summary>
		/// Generates a new relationship id based on the given information and a numeric suffix
		/// </summary>
		/// <param name="prefix">The fixed prefix of the id to generate (ex. PictureId, ChartId)</param>
		/// <param name="rels">Current rels collection</param>
		/// <param name="preservedRels">Current preserved rels collection</param>
		/// <param name="id">The numeric starting and result suffix</param>
		/// <returns>The generated relationship id</returns>
		private static string GenerateRelationshipId(string prefix, IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels, ref int id)
		{
			// The ref parameter is left at the suffix actually used.
			string rId = prefix + id;
			while (ContainsRelationshipId(rels, preservedRels, rId))
				rId = prefix + ++id;
			return rId;
		}

		/// <summary>
		/// Returns a bool indicating whether the provided relationship ID is already in use in the provided collections.
		/// </summary>
		/// <param name="rels">Current rels collection</param>
		/// <param name="preservedRels">Current preserved rels collection</param>
		/// <param name="rId">The relationship id</param>
		/// <returns>True if any of the contained relationships has this ID, false otherwise.</returns>
		private static bool ContainsRelationshipId(IList<KeyValuePair<string, Relationship>> rels, IDictionary<string, Relationship> preservedRels, string rId)
		{
			// Preserved ids are found by key lookup; written ids are found by scanning the list.
			if (preservedRels.ContainsKey(rId))
				return true;

			foreach (var kv in rels)
			{
				if (kv.Key == rId)
					return true;
			}

			return false;
		}

		/// <summary>
		/// Writes a normal part to the output package or stream
		/// </summary>
		/// <param name="packageRelationshipType">Relationship type from the root part into the new part</param>
		/// <param name="partPath">Absolute path of the part within the package</param>
		/// <param name="partContentType">Content type within the part</param>
		/// <param name="writeAction">Action to perform that writes the actual part</param>
		/// <param name="isPackageRelationshipTypeSuffix">Whether the given relationship type is a base or a suffix.</param>
		/// <param name="compress">Whether to compress the part or not. By default true.</param>
		public void WritePart(string packageRelationshipType, string partPath, string partContentType, Action<Stream> writeAction, bool compress = true, bool isPackageRelationshipTypeSuffix = true)
		{
			// A null type writes the part without adding a root relationship.
			if (packageRelationshipType != null)
				AddRelationship(partPath, packageRelationshipType, isPackageRelationshipTypeSuffix);

			this.PackageWriter.CreatePart(partPath, partContentType, (stream) => writeAction(stream), compress);
		}

		/// <summary>
		/// Writes an Xml part to the output package or stream
		/// </summary>
		/// <param name="packageRelationshipType">Relationship type from the root part into the new part</param>
		/// <param name="partPath">Absolute path of the part within the package</param>
		/// <param name="partContentType">Content type within the part</param>
		/// <param name="writeAction">Action to perform that writes the actual XML part</param>
		/// <param name="isPackageRelationshipTypeSuffix">Whether the given relationship type is a base or a suffix.</param>
		public void WriteOpenXmlPart(string packageRelationshipType, string partPath, string partContentType, Action<XWriter> writeAction, bool isPackageRelationshipTypeSuffix = true)
		{
			// Uses the default compression, which is on.
			WritePart(packageRelationshipType, partPath, partContentType, (stream) => { using (XWriter writer = CreateWriter(stream)) { writeAction(writer); } }, isPackageRelationshipTypeSuffix: isPackageRelationshipTypeSuffix);
		}

		/// <summary>
		/// Adds a package root relationship, defined by its root part's target and the new part's type
		/// </summary>
		/// <param name="absolutePath">The relative part path</param>
		/// <param name="type">The type of relationship</param>
		/// <param name="isTypeSuffix">Whether the given relationship type is a base or a suffix.</param>
		private void AddRelationship(string absolutePath, string type, bool isTypeSuffix = true)
		{
			// Drops the first path segment, e.g. "/word/header1.xml" becomes "header1.xml".
			Relationship documentToHeaderPart = new Relationship
			(
				absolutePath.Substring(absolutePath.IndexOf('/', 1) + 1),
				isTypeSuffix ? "http://schemas.openxmlformats.org/officeDocument/2006/relationships/" + type : type,
				false
			);
			this.DocumentRels.Add(new KeyValuePair<string, Relationship>(null, documentToHeaderPart));
		}

		/// <summary>
		/// Writes the supplied relationships to the specified part
		/// </summary>
		/// <param name="rels">The relationships to write</param>
		/// <param name="partPath">Path to the part</param>
		public void WriteRelationships(ICollection<KeyValuePair<string, Relationship>> rels, string partPath)
		{
			// No relationships part is created for a null or empty collection.
			if (rels == null || rels.Count == 0)
				return;

			this.PackageWriter.CreatePart
			(
				PackagePathHelper.GetRelationshipPartPath(partPath),
				"application/vnd.openxmlformats-package.relationships+xml",
				(stream) =>
				{
					using (XWriter writer = new XWriter(stream))
					{
						writer.WriteStartElement("Relationships");
						writer.WriteAttribute("xmlns", "http://schemas.openxmlformats.org/package/2006/relationships");

						foreach (var item in rels)
							OpenXmlWriterHelper.WriteRelationship(writer, item.Key, item.Value.Target, item.Value.Type, item.Value.IsExternal);

						writer.WriteEndElement();
					}
				},
				true
			);
		}

		public static XWriter CreateWriter(Stream stream)
		{
			return new XWriter(stream, "w");
		}

		#endregion
	}
}
