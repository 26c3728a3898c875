using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using External.Pdf;
using External.Pdf.Drawing;
using External.Pdf.Security;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Pagination;

namespace RalsaLin.Office.Document
{
	/// <summary>Specifies PDF save options.</summary>
	// Token: 0x0200031D RID: 797
	public sealed class PdfSaveOptions : SaveOptions, IPdfDocumentWriterSettings
	{
		/// <summary>Gets or sets <b>User password</b> that will be used to authenticate a user so it can open a document.</summary>
		/// <returns>Password that should be used to open the document.</returns>
		// Token: 0x17000A27 RID: 2599
		// (get) Token: 0x06002185 RID: 8581 RVA: 0x0006A883 File Offset: 0x00068A83
		// (set) Token: 0x06002186 RID: 8582 RVA: 0x0006A88B File Offset: 0x00068A8B
		public string DocumentOpenPassword { get; set; }

		/// <summary>Gets or sets <b>Owner password</b> that controls document permissions.</summary>
		/// <returns>Password that controls document permissions.</returns>
		// Token: 0x17000A28 RID: 2600
		// (get) Token: 0x06002187 RID: 8583 RVA: 0x0006A894 File Offset: 0x00068A94
		// (set) Token: 0x06002188 RID: 8584 RVA: 0x0006A89C File Offset: 0x00068A9C
		public string PermissionsPassword { get; set; }

		/// <summary>Gets or sets <b>Permissions</b> that specify which operations should be permitted when the document is opened.</summary>
		/// <returns>Permissions.</returns>
		// Token: 0x17000A29 RID: 2601
		// (get) Token: 0x06002189 RID: 8585 RVA: 0x0006A8A5 File Offset: 0x00068AA5
		// (set) Token: 0x0600218A RID: 8586 RVA: 0x0006A8AD File Offset: 0x00068AAD
		public PdfPermissions Permissions { get; set; } = PdfPermissions.All;

		/// <summary>Gets or sets a value describing whether to produce bookmarks in resulting PDF file. By default bookmarks are created from heading paragraphs and drawings with hyperlinks assigned.</summary>
		/// <returns>Bookmarks create options.</returns>
		// Token: 0x17000A2A RID: 2602
		// (get) Token: 0x0600218B RID: 8587 RVA: 0x0006A8B6 File Offset: 0x00068AB6
		// (set) Token: 0x0600218C RID: 8588 RVA: 0x0006A8BE File Offset: 0x00068ABE
		public PdfBookmarksCreateOptions BookmarksCreateOptions { get; set; } = PdfBookmarksCreateOptions.UsingHeadings;

		/// <summary>Gets or sets the raster image resolution in DPI - 9600 maximum, 0 means applying medium compression level on default that results in respectively up to 150 DPI for images embedded in DOCX and 300 DPI for metafiles including up to 150/300 DPI for vector graphics.</summary>
		/// <returns>Image resolution in DPI.</returns>
		// Token: 0x17000A2B RID: 2603
		// (get) Token: 0x0600218D RID: 8589 RVA: 0x0006A8C7 File Offset: 0x00068AC7
		// (set) Token: 0x0600218E RID: 8590 RVA: 0x0006A8CF File Offset: 0x00068ACF
		public int ImageDpi { get; set; }

		/// <summary>Gets or sets the conformance level to use in save operation.</summary>
		/// <returns>One of the PDF conformance level values.</returns>
		// Token: 0x17000A2C RID: 2604
		// (get) Token: 0x0600218F RID: 8591 RVA: 0x0006A8D8 File Offset: 0x00068AD8
		// (set) Token: 0x06002190 RID: 8592 RVA: 0x0006A8E0 File Offset: 0x00068AE0
		public PdfConformanceLevel ConformanceLevel { get; set; }

		/// <summary>Gets or sets the value indicating whether vector image (EMF or WMF) should be rasterized during document saving rather than written down as vectors.</summary>
		/// <returns>Object that represents the value indicating whether vector image should be rasterized when saving the document.</returns>
		// Token: 0x17000A2D RID: 2605
		// (get) Token: 0x06002191 RID: 8593 RVA: 0x0006A8E9 File Offset: 0x00068AE9
		// (set) Token: 0x06002192 RID: 8594 RVA: 0x0006A8F1 File Offset: 0x00068AF1
		public bool RasterizeVectorPictures { get; set; }

		// Token: 0x14000114 RID: 276
		// (add) Token: 0x06002193 RID: 8595 RVA: 0x0006A8FC File Offset: 0x00068AFC
		// (remove) Token: 0x06002194 RID: 8596 RVA: 0x0006A934 File Offset: 0x00068B34
		public event EventHandler<OperationProgressChangedEventArgs> ProgressChanged;

		/// <summary>Gets or sets metafile (EMF) raster output scale factor. The actual scale factor that takes into consideration target device resolution is computed as follows: <c>scale factor * device dpi / 96.0</c>. By default, the <b>device value</b> is equal to <c>96.0</c>. The <b>minimum value</b> is <c>0.03125</c>. The <b>maximum value</b> is <c>16.0</c>.</summary>
		/// <returns>Metafile (EMF) target output scale factor.</returns>
		// Token: 0x17000A2E RID: 2606
		// (get) Token: 0x06002195 RID: 8597 RVA: 0x0006A969 File Offset: 0x00068B69
		// (set) Token: 0x06002196 RID: 8598 RVA: 0x0006A978 File Offset: 0x00068B78
		public double MetafileScaleFactor
		{
			get
			{
				return this.metafileScaleFactor;
			}
			set
			{
				SaveOptions.SetMetafileScaleFactor(ref this.metafileScaleFactor, value);
			}
		}

		// Token: 0x04001032 RID: 4146
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double metafileScaleFactor = 1.0;

		/// <summary>Gets or sets the digital signature to be added to the document during the save operation.</summary>
		/// <returns>Object that represents the digital signature.</returns>
		// Token: 0x17000A2F RID: 2607
		// (get) Token: 0x06002199 RID: 8601 RVA: 0x0006A99C File Offset: 0x00068B9C
		// (set) Token: 0x0600219A RID: 8602 RVA: 0x0006A9AE File Offset: 0x00068BAE
		public PdfDigitalSignatureSaveOptions DigitalSignature
		{
			get
			{
				// The getter creates default options on first read, but the saving code reads the
				// field, so that default does not sign because it has no digital ID.
				return this.digitalSignature ?? (this.digitalSignature = new PdfDigitalSignatureSaveOptions());
			}
			[param: AllowNull]
			set
			{
				this.digitalSignature = value;
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDigitalSignatureSaveOptions digitalSignature;

		public override string ContentType
		{
			get
			{
				return "application/pdf";
			}
		}

		internal override bool CopyToMemoryStream
		{
			get
			{
				return true;
			}
		}

		// Token: 0x0600219B RID: 8603 RVA: 0x0006A9B7 File Offset: 0x00068BB7
		private IProgressTracker InitProgressTracker(DocumentModel document, Stream stream, string path)
		{
			// Each paragraph counts as 100 progress units.
			DocumentProgressTracker documentProgressTracker = new DocumentProgressTracker(this.ProgressChanged, document, path ?? stream, 1);
			documentProgressTracker.IncrementTotalTasks(document.GetChildElements(true, new ElementType[]
			{
				ElementType.Paragraph
			}).Count<Element>() * 100);
			return documentProgressTracker;
		}

		/// <summary>Initializes a new instance of <see cref="T:RalsaLin.Office.Document.PdfSaveOptions" />.</summary>
		// Token: 0x0600219D RID: 8605 RVA: 0x000697C9 File Offset: 0x000679C9
		public PdfSaveOptions()
		{
		}

		// Token: 0x17000A30 RID: 2608
		// (get) Token: 0x0600219E RID: 8606 RVA: 0x0006A9E7 File Offset: 0x00068BE7
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string IPdfDocumentWriterSettings.UserPassword
		{
			get
			{
				return this.DocumentOpenPassword;
			}
		}

		// Token: 0x17000A31 RID: 2609
		// (get) Token: 0x0600219F RID: 8607 RVA: 0x0006A9EF File Offset: 0x00068BEF
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		string IPdfDocumentWriterSettings.OwnerPassword
		{
			get
			{
				return this.PermissionsPassword;
			}
		}

		// Token: 0x17000A32 RID: 2610
		// (get) Token: 0x060021A0 RID: 8608 RVA: 0x0006A9F7 File Offset: 0x00068BF7
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfUserAccessPermission IPdfDocumentWriterSettings.Permissions
		{
			get
			{
				return PdfDocumentWriterUtilities.GetUserAccessPermission((int)this.Permissions);
			}
		}

		// Token: 0x17000A33 RID: 2611
		// (get) Token: 0x060021A1 RID: 8609 RVA: 0x0006AA04 File Offset: 0x00068C04
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		External.Pdf.DigitalSignatures.PdfDigitalSignatureSettings IPdfDocumentWriterSettings.DigitalSignature
		{
			get
			{
				// Returns null, meaning no signature, unless options were set and have a digital
				// ID or a custom signer.
				if (this.digitalSignature == null || !this.digitalSignature.ShouldSign)
				{
					return null;
				}
				return PdfDocumentWriterUtilities.CreateDigitalSignatureSettings(this.digitalSignature, this.digitalSignature.Location, this.digitalSignature.Reason, this.digitalSignature.ContactInfo, ComponentInfo.Title, ComponentInfo.FullVersion);
			}
		}

		// Token: 0x17000A34 RID: 2612
		// (get) Token: 0x060021A2 RID: 8610 RVA: 0x0006AA4F File Offset: 0x00068C4F
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		External.Pdf.PdfConformanceLevel IPdfDocumentWriterSettings.ConformanceLevel
		{
			get
			{
				return PdfDocumentWriterUtilities.GetConformanceLevel((int)this.ConformanceLevel);
			}
		}

		// Token: 0x060021A3 RID: 8611 RVA: 0x0006AA5C File Offset: 0x00068C5C
		internal override void Save(DocumentModel document, Stream stream, string path)
		{
			IProgressTracker progressTracker = this.InitProgressTracker(document, stream, path);
			using (FormattedText formattedText = new FormattedText())
			{
				this.Save(document.GetPaginator(null, progressTracker, formattedText, this.RasterizeVectorPictures), stream, true);
				progressTracker.CompleteAllTasks();
			}
		}

		// Token: 0x060021A4 RID: 8612 RVA: 0x0006AABC File Offset: 0x00068CBC
		internal override void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
		{
			DocumentConverter context = documentPaginator.GetContext<DocumentConverter>();
			object bookmarksElement = null;
			object bookmarkImage = null;
			// Reads the field rather than the property so that no signature options are created as
			// a side effect.
			DrawingElement signature = this.digitalSignature?.Signature;
			if (signature != null)
			{
				Element element = documentPaginator.Source as Element;
				// A signature drawing already inside the document being saved is marked in place.
				// Otherwise the signature line is marked, and the drawing is converted to an image
				// to place there.
				if (element != null && signature.HasAncestor(element))
				{
					bookmarksElement = signature;
				}
				else
				{
					bookmarksElement = this.digitalSignature.SignatureLine;
					bookmarkImage = context.ConvertDrawing(signature);
				}
			}
			// ImageDpi 0 or below skips resampling. The two bookmark flags are read separately
			// from the BookmarksCreateOptions value.
			PdfDrawingRendererContext rendererContext = new PdfDrawingRendererContext((this.BookmarksCreateOptions & PdfBookmarksCreateOptions.UsingHeadings) != 0, (this.BookmarksCreateOptions & PdfBookmarksCreateOptions.UsingBookmarks) != 0, new BitmapCache(this.MetafileScaleFactor, (this.ImageDpi > 0) ? new PictureResampledCache(context.ImageMaxSizeCache, (double)this.ImageDpi) : null, BitmapProcessor.Default), bookmarksElement, bookmarkImage);
			// The formatted text is replaced with null for the duration of the write and restored
			// when the using block ends.
			using (documentPaginator.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
			{
				new External.Pdf.PdfDocumentWriter(this, rendererContext).Write(documentPaginator, stream);
			}
		}
	}
}
