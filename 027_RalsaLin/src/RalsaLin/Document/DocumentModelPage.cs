/*
 * Wraps one page of a paginator so it can be measured, shown in WPF and saved on its own. Width
 * and Height are fetched together from the paginator on first use and cached; the WPF visual is
 * built once and then reused. The Save overloads hand the options a one-page segment of the
 * paginator and rewind seekable streams afterwards.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Windows;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Pagination;
using Size = RalsaLin.Drawing.Size;

namespace RalsaLin.Document
{
	public sealed class DocumentModelPage
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IDocumentPaginator documentPaginator;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly Int32 pageNumber;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private FrameworkElement pageContent;

		/// <summary>
		/// NaN marks a size not yet fetched. Either getter fills both width and height from one
		/// GetPageSize call, so the other getter then skips the query.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Double width = Double.NaN;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private Double height = Double.NaN;

		internal DocumentModelPage(IDocumentPaginator documentPaginator, Int32 pageNumber)
		{
			this.documentPaginator = documentPaginator;
			this.pageNumber = pageNumber;
		}

		public Double Width
		{
			get
			{
				if (Double.IsNaN(width))
				{
					var pageSize = documentPaginator.GetPageSize(pageNumber);
					width = pageSize.Width;
					height = pageSize.Height;
				}
				return width;
			}
		}

		public Double Height
		{
			get
			{
				if (Double.IsNaN(height))
				{
					var pageSize = documentPaginator.GetPageSize(pageNumber);
					width = pageSize.Width;
					height = pageSize.Height;
				}
				return height;
			}
		}

		public FrameworkElement PageContent
		{
			get
			{
				// Built on first access and then kept, so later reads return the same element.
				if (pageContent == null)
				{
					// The renderer context's formatted text is set to null only while the visual
					// is built; disposing the returned scope ends that setting.
					using (documentPaginator.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
					{
						pageContent = WpfWriter.GetPageVisualHostContainer(documentPaginator, pageNumber, new WpfDrawingRendererContext(new BitmapCache(1.0, null, BitmapProcessor.Default), false, false, false));
					}
				}
				return pageContent;
			}
		}

		public void Save(Stream stream, SaveOptions options)
		{
			// Options are checked before the stream, so with both null the exception names
			// options.
			if (options == null)
				throw new ArgumentNullException(nameof(options));
			if (stream == null)
				throw new ArgumentNullException(nameof(stream));

			// Only the segment starting at this page with length 1 is saved, not the whole
			// document.
			options.Save(documentPaginator.GetSegment(pageNumber, 1), stream, false);

			// Rewinding lets the caller read back what was written; on a non-seekable stream the
			// position is left at the end.
			if (stream.CanSeek)
				stream.Position = 0;
		}

		public void Save(String path, SaveOptions options)
		{
			// File.Create overwrites an existing file, and the stream is closed even if saving
			// throws.
			using (FileStream fileStream = File.Create(path))
				Save(fileStream, options);
		}

		public void Save(String path)
		{
			// The save format is taken from the path through SaveOptions.FromFilePath.
			Save(path, SaveOptions.FromFilePath(path));
		}
	}
}
