/*
 * Collects PDF save settings and also serves as the PDF writer's settings interface, translating
 * its public options into writer types. Saving a DocumentModel creates a progress tracker,
 * paginates the document and writes the pages through PdfDocumentWriter with a renderer context.
 * That context carries bookmark flags, a bitmap cache and any signature drawing. The writer reads
 * signing settings from the interface members, which return null unless the signature options
 * would sign.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using RalsaLin.Document.Rendering;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Pagination;
using External.Pdf;
using PictureResampledCache = RalsaLin.Document.OpenXml.PictureResampledCache;
using External.Pdf.DigitalSignatures;
using External.Pdf.Drawing;
using External.Pdf.Security;
using External.Rendering;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Document
{
	public sealed class PdfSaveOptions : SaveOptions, IPdfDocumentWriterSettings
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDigitalSignatureSaveOptions digitalSignature;

		public string DocumentOpenPassword { get; set; }

		public string PermissionsPassword { get; set; }

		public int ImageDpi { get; set; }

		public PdfConformanceLevel ConformanceLevel { get; set; }

		/// <summary>
		/// All permissions are granted by default, and bookmarks are created from headings.
		/// </summary>
		public PdfPermissions Permissions { get; set; } = PdfPermissions.All;

		public PdfBookmarksCreateOptions BookmarksCreateOptions { get; set; } = PdfBookmarksCreateOptions.UsingHeadings;

		public bool RasterizeVectorPictures { get; set; }

		public event EventHandler<OperationProgressChangedEventArgs> ProgressChanged;

		public PdfSaveOptions()
		{
		}

		public double MetafileScaleFactor
		{
			get
			{
				return metafileScaleFactor;
			}
			set
			{
				// Writes go through SetMetafileScaleFactor rather than straight to the field.
				SetMetafileScaleFactor(ref metafileScaleFactor, value);
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double metafileScaleFactor = 1.0;

		public PdfDigitalSignatureSaveOptions DigitalSignature
		{
			get
			{
				// Reading this property creates default options that do not sign without a
				// DigitalIdSource; the writer-facing members read the field directly, so they
				// never create one.
				if (digitalSignature != null)
				{
					return digitalSignature;
				}
				return digitalSignature = new PdfDigitalSignatureSaveOptions();
			}
			[param: AllowNull]
			set
			{
				digitalSignature = value;
			}
		}

		public override string ContentType => "application/pdf";

		internal override bool CopyToMemoryStream => true;

		internal override void Save(DocumentModel document, Stream stream, string path)
		{
			IProgressTracker progressTracker = InitProgressTracker(document, stream, path);
			FormattedText formattedText = new FormattedText();
			try
			{
				// All tasks are marked complete only after a successful write, while the formatted
				// text is disposed either way.
				Save(document.GetPaginator(null, progressTracker, formattedText, RasterizeVectorPictures), stream);
				progressTracker.CompleteAllTasks();
			}
			finally
			{
				((IDisposable)formattedText)?.Dispose();
			}
		}

		internal override void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
		{
			DocumentConverter context = documentPaginator.GetContext<DocumentConverter>();
			object signatureLine = null;
			object signature = null;
			Drawing.DrawingElement signature2 = digitalSignature?.Signature;
			if (signature2 != null)
			{
				// A signature drawing inside the paginated source is passed as the signature line
				// itself; otherwise SignatureLine is used and a converted copy of the drawing is
				// passed.
				if ((object)documentPaginator.Source is Element element && signature2.HasAncestor(element))
				{
					signatureLine = signature2;
				}
				else
				{
					signatureLine = digitalSignature.SignatureLine;
					signature = context.ConvertDrawing(signature2);
				}
			}
			// Resampling is enabled only for a positive ImageDpi; 0 or a negative value leaves
			// pictures unresampled.
			PdfDrawingRendererContext data = new PdfDrawingRendererContext((BookmarksCreateOptions & PdfBookmarksCreateOptions.UsingHeadings) != 0, (BookmarksCreateOptions & PdfBookmarksCreateOptions.UsingBookmarks) != 0, new BitmapCache(MetafileScaleFactor, (ImageDpi > 0) ? new PictureResampledCache(context.ImageMaxSizeCache, ImageDpi) : null, BitmapProcessor.Default), signatureLine, signature);
			// The renderer's formatted text is set to null for the duration of the write, and the
			// returned scope is disposed afterwards.
			using (documentPaginator.GetContext<DocumentRenderer>().SetFormattedText(null))
			{
				new PdfDocumentWriter(this, data).Write(documentPaginator, stream);
			}
		}

		private IProgressTracker InitProgressTracker(DocumentModel document, Stream stream, string path)
		{
			DocumentProgressTracker documentProgressTracker = new DocumentProgressTracker(this.ProgressChanged, document, (object)path ?? stream, 1);
			// The total work is 100 units per paragraph, counted recursively, so 40 paragraphs
			// give 4000.
			documentProgressTracker.IncrementTotalTasks(document.GetChildElements(recursively: true, ElementType.Paragraph).Count() * 100);
			return documentProgressTracker;
		}

		string IPdfDocumentWriterSettings.UserPassword => DocumentOpenPassword;

		string IPdfDocumentWriterSettings.OwnerPassword => PermissionsPassword;

		PdfUserAccessPermission IPdfDocumentWriterSettings.Permissions => PdfDocumentWriterUtilities.GetUserAccessPermission((int)Permissions);

		PdfDigitalSignatureSettings IPdfDocumentWriterSettings.DigitalSignature
		{
			get
			{
				// Returns null when there are no signature options or ShouldSign is false, and the
				// document is written unsigned.
				if (digitalSignature?.ShouldSign != true)
				{
					return null;
				}
				return PdfDocumentWriterUtilities.CreateDigitalSignatureSettings(digitalSignature, digitalSignature.Location, digitalSignature.Reason, digitalSignature.ContactInfo, ComponentInfo.Title, ComponentInfo.FullVersion);
			}
		}

		External.Pdf.PdfConformanceLevel IPdfDocumentWriterSettings.ConformanceLevel => PdfDocumentWriterUtilities.GetConformanceLevel((int)ConformanceLevel);
	}
}
