/*
 * Wraps one formatted drawing as a paginator and adds saving, printing and a WPF view on top of
 * it. Page queries and rendering are passed through to the wrapped paginator. Context lookups
 * first consult a type-keyed container of converter and renderer objects and fall back to the
 * wrapped paginator. While the WPF content or a print job is produced, the renderer's formatted
 * text is detached through a disposer.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Pagination;
using RalsaLin.Web;

namespace RalsaLin.Document.Drawing
{
    public sealed class FormattedDrawingElement : IDocumentPaginator
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DrawingElement source;

        /// <summary>
        /// Paginator that performs the actual page measuring and rendering; page 0 holds the
        /// drawing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDocumentPaginator impl;

        /// <summary>
        /// Context objects keyed by type; may be null, in which case every lookup goes to the
        /// wrapped paginator.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly Dictionary<Type, object> contextContainer;

        /// <summary>
        /// Built once, on first access to Content, and then reused.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private System.Windows.FrameworkElement content;

        internal FormattedDrawingElement(DrawingElement source, IDocumentPaginator impl, Dictionary<Type, object> contextContainer)
        {
            this.source = source;
            this.impl = impl;
            this.contextContainer = contextContainer;
        }

        public double Width
        {
            get
            {
                // The size of the first page is the size of the drawing.
                return this.impl.GetPageSize(0).Width;
            }
        }

        public double Height
        {
            get
            {
                return this.impl.GetPageSize(0).Height;
            }
        }

        public System.Windows.FrameworkElement Content
        {
            get
            {
                // Built once; later reads return the cached element even if the drawing changes.
                if (this.content == null)
                {
                    // Formatted text is detached from the renderer while the visual host is built
                    // and is restored when the disposer runs.
                    using (External.Rendering.DocumentRenderer.FormattedTextDisposer fttd = this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
                    {
                        this.content = WpfWriter.GetPageVisualHostContainer(this, 0, new WpfDrawingRendererContext(new BitmapCache(1, null, BitmapProcessor.Default), false, false, false));
                    }
                }

                return this.content;
            }
        }

        #region Save

        public void Save(Stream stream, SaveOptions options)
        {
            if (options == null)
            {
                // Options are checked before the stream, so a call with both null reports options.
                throw new ArgumentNullException("options");
            }

            if (stream == null)
            {
                throw new ArgumentNullException("stream");
            }

            options.Save(this, stream, false);
            // A seekable stream is rewound so that the caller can read the output from its start.
            if (stream.CanSeek)
            {
                stream.Position = 0;
            }
        }

        public void Save(string path, SaveOptions options)
        {
            // File.Create overwrites an existing file; the stream is closed once saving finishes.
            using (FileStream fs = File.Create(path))
            {
                this.Save(fs, options);
            }
        }

        public void Save(string path)
        {
            // Save options are inferred from the file path.
            this.Save(path, SaveOptions.FromFilePath(path));
        }

        public void Save(object httpResponse, string fileName)
        {
            this.Save(httpResponse, fileName, SaveOptions.FromFilePath(fileName));
        }

        public void Save(object httpResponse, string fileName, SaveOptions options)
        {
            // The content type and copy-to-memory setting come from the options and are skipped
            // when options are null; writing goes back through Save(Stream, SaveOptions).
            AspNetHelper.Save<SaveOptions>(httpResponse, fileName, options, options != null ? options.ContentType : null, options != null ? options.CopyToMemoryStream : false, this.Save);
        }

        #endregion

        #region Print

        /// <summary>
        /// Prints the formatted document to the default printer.
        /// </summary>
        public void Print()
        {
            this.Print(null);
        }

        /// <summary>
        /// Prints the formatted document to a printer.
        /// </summary>
        /// <param name="printerName">A string containing the system name of the printer to use for printing, or null for default printer.</param>
        public void Print(string printerName)
        {
            this.Print(printerName, null);
        }

        /// <summary>
        /// Prints the formatted document to a printer.
        /// </summary>
        /// <param name="printerName">A string containing the system name of the printer to use for printing, or null for default printer.</param>
        /// <param name="options">An object that represents the settings used while printing.</param>
        public void Print(string printerName, PrintOptions options)
        {
            // WPF availability is checked before printing starts; a missing options object is
            // replaced by defaults.
            WpfInterop.VerifyWpfUsage(true);

            this.PrintWithWpf(printerName, options ?? new PrintOptions());
        }

        #region WPF Printing

        private void PrintWithWpf(string printerName, PrintOptions options)
        {
            using (External.Rendering.DocumentRenderer.FormattedTextDisposer fttd = this.GetContext<External.Rendering.DocumentRenderer>().SetFormattedText(null))
            {
                // The print job is named after the drawing's title, or "Drawing" when no title is
                // set.
                WpfPrintQueueWriter wpfPrintQueueWriter = new WpfPrintQueueWriter(options.PrintTicket, new WpfDrawingRendererContext(new BitmapCache(options.MetafileScaleFactor, null, BitmapProcessor.Default), false, false, false), this.source.Metadata.Title ?? "Drawing");
                wpfPrintQueueWriter.Write(this, printerName, null);
            }
        }

        #endregion

        #endregion        
		
        #region IDocumentPaginator Members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorSource IDocumentPaginator.Source
        {
            get
            {
                return this.source;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IDocumentPaginator.PageCount
        {
            get
            {
                return this.impl.PageCount;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IDocumentPaginatorProperties IDocumentPaginator.Properties
        {
            get
            {
                return this.impl.Properties;
            }
        }

        RalsaLin.Drawing.Size IDocumentPaginator.GetPageSize(int pageNumber)
        {
            return this.impl.GetPageSize(pageNumber);
        }

        RalsaLin.Drawing.Thickness IDocumentPaginator.GetPageContentPadding(int pageNumber, object rendererContext)
        {
            return this.impl.GetPageContentPadding(pageNumber, rendererContext);
        }

        void IDocumentPaginator.RenderPage(int pageNumber, object targetSurface, object rendererContext)
        {
            this.impl.RenderPage(pageNumber, targetSurface, rendererContext);
        }

        IPageSetup IDocumentPaginator.GetPageSetup(int pageNumber, IPageSetup currentPageSetup)
        {
            return this.impl.GetPageSetup(pageNumber, currentPageSetup);
        }

        object IDocumentPaginator.GetContext(Type contextType)
        {
            object ctx;
            // The local container wins when it holds an entry for the type; otherwise the lookup
            // goes to the wrapped paginator.
            return this.contextContainer == null || !this.contextContainer.TryGetValue(contextType, out ctx) ? this.impl.GetContext(contextType) : ctx;
        }

        #endregion
    }
}
