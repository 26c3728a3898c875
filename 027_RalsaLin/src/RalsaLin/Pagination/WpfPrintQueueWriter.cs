/*
 * Sends paginated documents to a Windows print queue, using the writer's path as a printer name. A
 * name starting with two backslashes is split into a print server path and a queue name. A bare
 * name selects a queue on the local print server, and an empty name selects the local default
 * queue. Each page writer opens its own print server, queue and ticket converter and disposes all
 * three together. Page setups are folded into print tickets and validated against the queue, with
 * an unvalidated ticket as the fallback when validation throws.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Printing;
using System.Printing.Interop;
using System.Text.RegularExpressions;
using System.Windows.Documents.Serialization;
using System.Windows.Xps.Serialization;

namespace RalsaLin.Pagination;

internal sealed partial class WpfPrintQueueWriter : WpfWriter
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly PrintTicket printTicket;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly string documentPaginatorName;

    public WpfPrintQueueWriter(PrintTicket printTicket, object rendererContext, string documentPaginatorName)
        : base(rendererContext)
    {
        // Both arguments are required here, so the nested writer and the paginator can use them
        // without further null checks.
        this.printTicket = printTicket ?? throw new ArgumentNullException("printTicket");
        this.documentPaginatorName = documentPaginatorName ?? throw new ArgumentNullException("documentPaginatorName");
    }

    protected override IDocumentPaginator CreateDocumentPaginator(IDocumentPaginator sourceDocumentPaginator)
    {
        // Wraps the source so that WPF serialization sees page sizes in device-independent pixels
        // and pages rendered as visuals, while the given name becomes the wrapper's ToString text.
        return new DocumentPaginator(sourceDocumentPaginator, rendererContext, documentPaginatorName);
    }

    protected override WpfWriter.DocumentPaginatorWriter CreateDocumentPaginatorWriter(string path, Stream stream)
    {
        // The path is passed on as the printer name and the stream is not used, so output goes to
        // the chosen print queue rather than to the stream.
        return new PrintQueueDocumentPaginatorWriter(printTicket, path);
    }

    /// <summary>
    /// Lets a caller use a queue and its converter without owning them. After the action returns or
    /// throws, the converter, queue and server are disposed in that order, so the action must not
    /// keep references to them.
    /// </summary>
    public static void ActionOnPrintQueue(string printerName, Action<PrintQueue, PrintTicketConverter> action)
    {
        PrintQueueDocumentPaginatorWriter.GetPrintServerQueueAndTicketConverter(printerName, out var printServer, out var printQueue, out var printTicketConverter);
        using (printServer)
        {
            using (printQueue)
            {
                using (printTicketConverter)
                {
                    action(printQueue, printTicketConverter);
                }
            }
        }
    }

    private sealed partial class PrintQueueDocumentPaginatorWriter : WpfWriter.DocumentPaginatorWriter
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PrintTicket printTicket;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PrintServer printServer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PrintQueue printQueue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PrintTicketConverter printTicketConverter;

        /// <summary>
        /// The pattern needs two leading backslashes, then a backslash before the queue part. For
        /// example, \\srv\q gives machine \\srv and queue q.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Regex printerNameReqex = new Regex("(?<machine>\\\\\\\\.*)\\\\(?<queue>.*)", RegexOptions.Compiled | RegexOptions.CultureInvariant);

        /// <summary>
        /// Indexed by IPageSetup.PaperType in MergePageSetup. An Unknown entry makes MergePageSetup
        /// build the size from the page dimensions instead of from a named size.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PageMediaSizeName[] paperTypes = new PageMediaSizeName[71]
        {
            PageMediaSizeName.Unknown,
            PageMediaSizeName.NorthAmericaLetter,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.NorthAmericaLegal,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.NorthAmericaExecutive,
            PageMediaSizeName.ISOA3,
            PageMediaSizeName.ISOA4,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.ISOA5,
            PageMediaSizeName.JISB4,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.NorthAmerica11x17,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.ISODLEnvelope,
            PageMediaSizeName.ISOC5Envelope,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.ISOB5Envelope,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.ISOA2,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.Unknown,
            PageMediaSizeName.ISOA6
        };

        /// <summary>
        /// The queue is opened in the constructor, so a malformed or unknown printer name fails
        /// here, before any page is written.
        /// </summary>
        internal PrintQueueDocumentPaginatorWriter(PrintTicket printTicket, string printerName)
        {
            this.printTicket = printTicket;
            GetPrintServerQueueAndTicketConverter(printerName, out printServer, out printQueue, out printTicketConverter);
        }

        /// <summary>
        /// Releases the three objects opened by the constructor, which this writer alone owns.
        /// </summary>
        public override void Dispose()
        {
            printServer.Dispose();
            printQueue.Dispose();
            printTicketConverter.Dispose();
        }

        /// <summary>
        /// Both outputs start as null. A null or empty name leaves both null, which later selects
        /// the local default queue. A name without leading backslashes becomes the queue name with
        /// no server path.
        /// </summary>
        private static void GetPrintServerPathAndQueueName(string printerName, out string printServerPath, out string printQueueName)
        {
            printServerPath = null;
            printQueueName = null;
            if (!string.IsNullOrEmpty(printerName))
            {
                if (printerName.StartsWith("\\\\", StringComparison.OrdinalIgnoreCase))
                {
                    Match match = printerNameReqex.Match(printerName);
                    if (!match.Success)
                    {
                        // A name such as \\srv, with no backslash after the machine part, does not
                        // match the pattern and ends up here.
                        throw new InvalidOperationException("Can't find the specified (or default) printer.");
                    }
                    printServerPath = match.Groups["machine"].Value;
                    printQueueName = match.Groups["queue"].Value;
                }
                else
                {
                    printQueueName = printerName;
                }
            }
        }

        internal static void GetPrintServerQueueAndTicketConverter(string printerName, out PrintServer printServer, out PrintQueue printQueue, out PrintTicketConverter printTicketConverter)
        {
            // Calls the shared dispatcher handler before any printing object is created, as
            // WpfWriter.Write also does.
            Drawing.WpfDispatcherHandler.Handle();
            GetPrintServerPathAndQueueName(printerName, out var printServerPath, out var printQueueName);
            printServer = ((!string.IsNullOrEmpty(printServerPath)) ? new PrintServer(printServerPath) : new LocalPrintServer());
            // The cast relies on printServer being a LocalPrintServer, which the previous line
            // guarantees whenever the server path is empty. With no server path and a queue name,
            // the queue is looked up on the local server.
            printQueue = (((string.IsNullOrEmpty(printServerPath) && string.IsNullOrEmpty(printQueueName)) ? ((LocalPrintServer)printServer).DefaultPrintQueue : printServer.GetPrintQueue(printQueueName)));
            // The converter is bound to this queue's full name and schema version, so any DevMode
            // it converts is read in terms of this printer.
            printTicketConverter = new PrintTicketConverter(printQueue.FullName, printQueue.ClientPrintSchemaVersion);
        }

        /// <summary>
        /// Applies a delta ticket on top of the queue's user ticket, or its default ticket when
        /// there is no user ticket. If the queue has neither ticket, or reading or validation
        /// throws, the delta is returned unvalidated.
        /// </summary>
        private static PrintTicket GetValidatedPrintTicket(PrintQueue printQueue, PrintTicket deltaPrintTicket)
        {
            try
            {
                PrintTicket printTicket = printQueue.UserPrintTicket;
                if (printTicket == null)
                {
                    printTicket = printQueue.DefaultPrintTicket;
                }
                if (printTicket != null)
                {
                    // The delta's settings override the base ticket wherever the queue accepts
                    // them at job scope.
                    return printQueue.MergeAndValidatePrintTicket(printTicket, deltaPrintTicket, PrintTicketScope.JobScope).ValidatedPrintTicket;
                }
                return deltaPrintTicket;
            }
            catch
            {
                return deltaPrintTicket;
            }
        }

        /// <summary>
        /// Chooses the page-setup ticket in this order: its own PrintTicket, then a ticket
        /// converted from its DevMode, then the base ticket. Only the first two paths are validated
        /// against the queue.
        /// </summary>
        private static PrintTicket GetValidatedPrintTicket(PrintQueue printQueue, PrintTicket basePrintTicket, IPageSetup pageSetup, PrintTicketConverter printTicketConverter)
        {
            try
            {
                PrintTicket printTicket = (PrintTicket)pageSetup.PrintTicket;
                if (printTicket != null)
                {
                    // Cloned because MergePageSetup changes the ticket in place, and the page
                    // setup's own ticket must stay unchanged.
                    printTicket = printTicket.Clone();
                }
                else
                {
                    byte[] devMode = pageSetup.DevMode;
                    if (devMode == null)
                    {
                        // With neither a ticket nor a DevMode, the page setup is merged into a
                        // copy of the base ticket without validation.
                        basePrintTicket = basePrintTicket.Clone();
                        MergePageSetup(basePrintTicket, pageSetup);
                        return basePrintTicket;
                    }
                    try
                    {
                        printTicket = printTicketConverter.ConvertDevModeToPrintTicket(devMode);
                    }
                    catch
                    {
                        // A DevMode that cannot be converted yields a plain copy of the base
                        // ticket, and the page setup is not merged in.
                        return basePrintTicket.Clone();
                    }
                }
                MergePageSetup(printTicket, pageSetup);
                // The base ticket is the merge base and the page-setup ticket the delta, so
                // page-setup values win where the queue supports them.
                return printQueue.MergeAndValidatePrintTicket(basePrintTicket, printTicket, PrintTicketScope.JobScope).ValidatedPrintTicket;
            }
            catch
            {
                // Any other failure falls back to an unvalidated copy of the base ticket that
                // still carries the page setup.
                basePrintTicket = basePrintTicket.Clone();
                MergePageSetup(basePrintTicket, pageSetup);
                return basePrintTicket;
            }
        }

        private static void MergePageSetup(PrintTicket printTicket, IPageSetup pageSetup)
        {
            printTicket.PageOrientation = ((!pageSetup.IsLandscapeOrientation) ? PageOrientation.Portrait : PageOrientation.Landscape);
            // An out-of-range PaperType such as -1 or 71 reads index 0, which gives Unknown.
            PageMediaSizeName name = paperTypes[(pageSetup.PaperType >= 0) ? ((pageSetup.PaperType < paperTypes.Length) ? pageSetup.PaperType : 0) : 0];
            // A named size from the table is used on its own. Otherwise the page setup's size is
            // used, converted from points: for example, 612 by 792 pt becomes 816 by 1056 DIP. The
            // ticket's existing size name is kept with these dimensions when it has one.
            printTicket.PageMediaSize = ((name != 0)
                ? new PageMediaSize(name)
                : ((printTicket.PageMediaSize is { PageMediaSizeName: not null })
                    ? new PageMediaSize(printTicket.PageMediaSize.PageMediaSizeName.Value, PtToDip(pageSetup.PageWidth), PtToDip(pageSetup.PageHeight))
                    : new PageMediaSize(PtToDip(pageSetup.PageWidth), PtToDip(pageSetup.PageHeight))));
            if (pageSetup.IsDraftQuality)
            {
                printTicket.PhotoPrintingIntent = PhotoPrintingIntent.PhotoDraft;
                // An explicit resolution further down replaces this draft resolution, but the
                // draft photo intent stays.
                printTicket.PageResolution = new PageResolution(PageQualitativeResolution.Draft);
            }
            if (pageSetup.IsBlackWhite)
            {
                printTicket.OutputColor = OutputColor.Grayscale;
            }
            if (pageSetup.HorizontalPrintResolution > 1)
            {
                // The vertical resolution falls back to the horizontal one when it is 1 or less.
                // For example, 600 and 0 give 600 by 600.
                printTicket.PageResolution = new PageResolution(pageSetup.HorizontalPrintResolution, (pageSetup.VerticalPrintResolution > 1) ? pageSetup.VerticalPrintResolution : pageSetup.HorizontalPrintResolution);
            }
            if (pageSetup.PageOrder != 0)
            {
                // PageOrder 0 leaves the direction as it is, 2 gives RightBottom, and any other
                // value gives BottomRight.
                printTicket.PagesPerSheetDirection = ((pageSetup.PageOrder != 2) ? PagesPerSheetDirection.BottomRight : PagesPerSheetDirection.RightBottom);
            }
            if (pageSetup.NumberOfCopies.HasValue)
            {
                // Set only when the page setup specifies a count, so otherwise the ticket's copy
                // count is kept.
                printTicket.CopyCount = pageSetup.NumberOfCopies;
            }
        }
    }
}
