/*
 * Saves to XPS through WPF. The document overload builds a paginator with a temporary
 * FormattedText, which is disposed after saving. The paginator overload checks WPF usage and then
 * writes with a WPF XPS writer. That writer's bitmap cache uses MetafileScaleFactor.
 */
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Pagination;

namespace RalsaLin.Document
{
	/// <summary>
	/// Describes options for writing a document in <see cref="DocumentFormat.OpenXps"/> file format.
	/// </summary>
	public sealed class XpsSaveOptions : SaveOptions
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] // reduce debugger overhead when pausing execution
		private double metafileScaleFactor = 1;

		public XpsSaveOptions()
		{
		}

		public double MetafileScaleFactor
		{
			get { return metafileScaleFactor; }
			// Range checks and storage are handled by SetMetafileScaleFactor.
			set { SetMetafileScaleFactor(ref metafileScaleFactor, value); }
		}

		public override string ContentType
		{
			get { return "application/vnd.ms-xpsdocument"; }
		}

		internal override bool CopyToMemoryStream
		{
			get { return true; }
		}

		internal override void Save(DocumentModel document, Stream stream, string path)
		{
			using (var formattedText = new FormattedText())
				Save(document.GetPaginator(null, null, formattedText, false), stream);
		}

		internal override void Save(IDocumentPaginator documentPaginator, Stream stream, bool getSegmentFromOptions = true)
		{
			WpfInterop.VerifyWpfUsage(true);
			SaveWithWpf(documentPaginator, stream);
		}

		private void SaveWithWpf(IDocumentPaginator documentPaginator, Stream stream)
		{
			// The renderer's formatted text is set to null while the XPS is written, and the
			// returned object is disposed once writing ends.
			using (documentPaginator.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
				new WpfXpsDocumentWriter(new WpfDrawingRendererContext(new BitmapCache(MetafileScaleFactor, null, BitmapProcessor.Default), false, false, false)).Write(documentPaginator, stream);
		}
	}
}
