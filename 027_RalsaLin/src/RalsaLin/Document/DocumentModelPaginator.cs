/*
 * Presents a document model as an IDocumentPaginator and offers page access, saving, conversion
 * and printing. Almost every IDocumentPaginator member is forwarded to an inner paginator; only
 * Source and GetContext differ, with GetContext checking a local type-keyed container first. Each
 * conversion and print builds a renderer context with a fresh bitmap cache and runs inside a scope
 * that nulls the DocumentRenderer's formatted text. The page objects it creates point back to this
 * wrapper, so their sizes, rendering and contexts also go through it.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Windows.Media;
using System.Windows.Xps.Packaging;
using RalsaLin.Cryptography;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using BitmapCache = RalsaLin.Drawing.BitmapCache;
using RalsaLin.Pagination;

namespace RalsaLin.Document
{
	public sealed class DocumentModelPaginator : IDocumentPaginator
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly DocumentModel source;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IDocumentPaginator impl;

		/// <summary>
		/// May be null; GetContext then always defers to the inner paginator.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly Dictionary<Type, Object> contextContainer;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ReadOnlyCollection<DocumentModelPage> pages;

		internal DocumentModelPaginator(DocumentModel source, IDocumentPaginator impl, Dictionary<Type, Object> contextContainer)
		{
			this.source = source;
			this.impl = impl;
			this.contextContainer = contextContainer;
		}

		public ReadOnlyCollection<DocumentModelPage> Pages
		{
			get
			{
				// The page list is built once from the page count at first access; a later change
				// in the inner paginator's page count does not resize it.
				if (pages == null)
				{
					DocumentModelPage[] array = new DocumentModelPage[impl.PageCount];
					for (Int32 i = 0; i < array.Length; i++)
						array[i] = new DocumentModelPage(this, i);
					pages = Array.AsReadOnly(array);
				}
				return pages;
			}
		}

		public void Save(Stream stream, SaveOptions options)
		{
			if (options == null)
				throw new ArgumentNullException(nameof(options));
			if (stream == null)
				throw new ArgumentNullException(nameof(stream));

			// The whole paginator is passed with the flag true, while a single page passes false.
			options.Save(this, stream, true);

			// Seekable streams are rewound so the result can be read at once.
			if (stream.CanSeek)
				stream.Position = 0;
		}

		public void Save(String path, SaveOptions options)
		{
			using (FileStream fileStream = File.Create(path))
				Save(fileStream, options);
		}

		public void Save(String path)
		{
			// The save format is chosen from the path through SaveOptions.FromFilePath.
			Save(path, SaveOptions.FromFilePath(path));
		}

		public XpsDocument ConvertToXpsDocument(XpsSaveOptions options)
		{
			if (options == null)
				options = SaveOptions.XpsDefault;

			using (this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
				return new WpfXpsDocumentWriter(new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor, null, BitmapProcessor.Default), false, false, false)).Convert(this);
		}

		public ImageSource ConvertToImageSource(ImageSaveOptions options)
		{
			if (options == null)
				options = SaveOptions.ImageDefault;

			using (this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
				return new WpfBitmapWriter(options, new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor, null, BitmapProcessor.Default), false, !options.IsTransparent(), false)).Convert(this.GetSegment(options.PageNumber, 1));
		}

		public void Print()
		{
			Print((String)null);
		}

		public void Print(String printerName)
		{
			Print(printerName, null);
		}

		public void Print(String printerName, PrintOptions options)
		{
			// WPF usage is verified before any printing work starts.
			WpfInterop.VerifyWpfUsage(true);
			// Null options are replaced with a new PrintOptions instance.
			PrintWithWpf(printerName, options ?? new PrintOptions());
		}

		private void PrintWithWpf(String printerName, PrintOptions options)
		{
			using (this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
				new WpfPrintQueueWriter(options.PrintTicket, new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor, null, BitmapProcessor.Default), false, false, false), options.DocumentName).Write(this.GetSegmentFromTo(options.FromPage, options.ToPage), printerName, null);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IDocumentPaginatorSource IDocumentPaginator.Source => source;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32 IDocumentPaginator.PageCount => impl.PageCount;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IDocumentPaginatorProperties IDocumentPaginator.Properties => impl.Properties;

		RalsaLin.Drawing.Size IDocumentPaginator.GetPageSize(Int32 pageNumber)
		{
			return impl.GetPageSize(pageNumber);
		}

		Thickness IDocumentPaginator.GetPageContentPadding(Int32 pageNumber, Object rendererContext)
		{
			return impl.GetPageContentPadding(pageNumber, rendererContext);
		}

		void IDocumentPaginator.RenderPage(Int32 pageNumber, Object targetSurface, Object rendererContext)
		{
			impl.RenderPage(pageNumber, targetSurface, rendererContext);
		}

		IPageSetup IDocumentPaginator.GetPageSetup(Int32 pageNumber, IPageSetup currentPageSetup)
		{
			return impl.GetPageSetup(pageNumber, currentPageSetup);
		}

		Object IDocumentPaginator.GetContext(Type contextType)
		{
			// A type found in the local container wins; with no container or no entry the inner
			// paginator answers.
			if (contextContainer == null || !contextContainer.TryGetValue(contextType, out Object ctx))
				return impl.GetContext(contextType);

			return ctx;
		}
	}
}
