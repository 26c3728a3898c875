namespace External.Rendering.Extensions
{
  using External.Rendering.DocumentObjectModel;
  using System;
  using System.Collections.Generic;
  using System.Diagnostics.CodeAnalysis;
  using System.Printing;
  using System.Printing.Interop;
  using System.Text.RegularExpressions;
  using System.Windows.Documents.Serialization;
  using System.Windows.Xps;
  using System.Windows.Xps.Serialization;

  /// <summary>
  /// Performs the printing for WPF.
  /// </summary>
  internal static class DocumentPrinter
  {
    /// <summary>
    /// Accepts either a UNC-style name such as \\server\queue or a drive-letter path. Names that
    /// match neither are rejected before the print system is contacted.
    /// </summary>
    static readonly Regex printerNameReqex = new Regex(@"^\\\\([A-Za-z0-9\-_]+)(\\([A-Za-z0-9\-_ ]+))?|[A-Za-z]{1}[:][\\]([A-Za-z0-9\-_\\ ]+)$", RegexOptions.Compiled | RegexOptions.CultureInvariant);

    // The keys are the paper size values of the printer's DEVMODE.
    static readonly IDictionary<int, PageMediaSizeName> paperTypes = new Dictionary<int, PageMediaSizeName>
    {
      { 0, PageMediaSizeName.Unknown },
      { 1, PageMediaSizeName.NorthAmericaLetter },
      { 5, PageMediaSizeName.NorthAmericaLegal },
      { 7, PageMediaSizeName.NorthAmericaExecutive },
      { 8, PageMediaSizeName.ISOA3 },
      { 9, PageMediaSizeName.ISOA4 },
      { 11, PageMediaSizeName.ISOA5 },
      { 12, PageMediaSizeName.JISB4 },
      { 17, PageMediaSizeName.NorthAmerica11x17 },
      { 27, PageMediaSizeName.ISODLEnvelope },
      { 28, PageMediaSizeName.ISOC5Envelope },
      { 34, PageMediaSizeName.ISOB5Envelope },
      { 66, PageMediaSizeName.ISOA2 },
      { 70, PageMediaSizeName.ISOA6 },
    };

    /// <summary>
    /// Prints the specified document.
    /// </summary>
    /// <param name="builder">The builder.</param>
    /// <param name="printerName">Name of the printer.</param>
    /// <param name="fromPage">From page.</param>
    /// <param name="toPage">To page.</param>
    /// <param name="printTicket">The print ticket.</param>
    /// <exception cref="PrintSystemException">Will not print outside valid page boundaries.</exception>
    public static void Print(DocumentBuilder builder, string printerName, int fromPage, int toPage, PrintTicket printTicket)
    {
      // Page numbers are 1-based and the range must not be reversed. A single page, for example 4
      // to 4, is allowed.
      if (fromPage < 1 || toPage < 1 || fromPage > toPage)
        throw new PrintSystemException(PlatformApis.ExceptionExtendPageRange);

      DocumentPrinter.Print(new DocumentPaginator(builder, fromPage, toPage), printerName, printTicket);
    }

    public static void Print(Paginator paginator, string printerName, PrintTicket printTicket)
    {
      DocumentPrinter.ActionOnPrintQueue(printerName, delegate(PrintQueue pq, PrintTicketConverter ptc)
      {
        // The job-level and document-level ticket is built from the first section's page setup.
        PrintTicket validatedPrintTicket = DocumentPrinter.GetPrintTicket(pq, ptc, printTicket, paginator.GetPageSetup(0));
        int currentPage = 0;
        int currentSection = 0;
        PrintTicket currentSectionPrintTicket = null;

        XpsDocumentWriter xpsDocumentWriter = PrintQueue.CreateXpsDocumentWriter(pq);

        // Every section may have its own paper size and orientation.
        xpsDocumentWriter.WritingPrintTicketRequired += delegate(object sender, WritingPrintTicketRequiredEventArgs e)
        {
          if (e.CurrentPrintTicketLevel == PrintTicketLevel.FixedPagePrintTicket)
          {
            // The handler fires once per page in write order. A new ticket is built only when the
            // section changes, so consecutive pages of one section share a ticket.
            int sectionNumber = paginator.GetSectionNumber(currentPage++);
            if (sectionNumber != currentSection)
            {
              currentSection = sectionNumber;
              currentSectionPrintTicket = DocumentPrinter.GetPrintTicket(pq, ptc, printTicket, paginator.GetPageSetup(sectionNumber - 1));
            }
            e.CurrentPrintTicket = currentSectionPrintTicket;
          }
          else
            e.CurrentPrintTicket = validatedPrintTicket;
        };

        // Every ticket passed on has been validated against this queue.
        xpsDocumentWriter.Write(paginator, validatedPrintTicket);
      });
    }

    [SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes", MessageId = "generalException", Justification = "We are 'the Catcher' by design.")]
    public static void ActionOnPrintQueue(string printerName, Action<System.Printing.PrintQueue, System.Printing.Interop.PrintTicketConverter> action)
    {
      if (action == null)
        throw new ArgumentNullException("action");

      // With no printer name, the default queue of the local print server is used.
      if (string.IsNullOrEmpty(printerName))
      {
        using (var printServer = new LocalPrintServer())
        using (var printQueue = printServer.DefaultPrintQueue)
        using (var printTicketConverter = new PrintTicketConverter(printQueue.Name, printQueue.ClientPrintSchemaVersion))
          action(printQueue, printTicketConverter);
      }
      else
      {
        if (!printerNameReqex.IsMatch(printerName))
          throw new PrintSystemException(PlatformApis.ExceptionPrinterNameMissing);

        // In the named-printer branch every exception, including those thrown by the action
        // itself, reaches callers as a PrintSystemException. The default-printer branch does not
        // wrap exceptions.
        try
        {
          using (var printServer = new LocalPrintServer())
          using (var printQueue = new PrintQueue(printServer, printerName))
          using (var printTicketConverter = new PrintTicketConverter(printQueue.Name, printQueue.ClientPrintSchemaVersion))
            action(printQueue, printTicketConverter);
        }
        catch (ArgumentException argumentException)
        {
          // An unknown queue name surfaces from the PrintQueue constructor as an
          // ArgumentException.
          throw new PrintSystemException(PlatformApis.ExceptionPrinterNameUnknown, argumentException);
        }
        catch (PrintSystemException innerException)
        {
          throw new PrintSystemException(PlatformApis.ExceptionPrinterNotInstalled, innerException);
        }
        catch (Exception generalException)
        {
          throw new PrintSystemException(PlatformApis.ExceptionPrinterNotInstalled, generalException);
        }
      }
    }

    /// <summary>
    /// Gets the print ticket.
    /// </summary>
    /// <param name="printQueue">The print queue.</param>
    /// <param name="deltaPrintTicket">The desired print ticket or <b>null</b> to just reflect the printer's default setup.</param>
    /// <returns>
    /// The updated print ticket of the printer per the desired print ticket (delta) or the current printer's default setup.
    /// </returns>
    static PrintTicket GetPrintTicket(PrintQueue printQueue, PrintTicket deltaPrintTicket)
    {
      using (var ptc = new PrintTicketConverter(printQueue.Name, printQueue.ClientPrintSchemaVersion))
        return GetPrintTicket(printQueue, ptc, deltaPrintTicket, null);
    }

    /// <summary>
    /// Gets the print ticket.
    /// </summary>
    /// <param name="printQueue">The print queue.</param>
    /// <param name="printTicketConverter">The print ticket converter.</param>
    /// <param name="basePrintTicket">The desired print ticket or <b>null</b> to just reflect the printer's default setup.</param>
    /// <param name="pageSetup">The page setup to be used or <b>null</b> to ignore it.</param>
    /// <returns>
    /// The updated print ticket of the printer per the desired print ticket (delta) or the current printer's default setup.
    /// </returns>
    static PrintTicket GetPrintTicket(PrintQueue printQueue, PrintTicketConverter printTicketConverter, PrintTicket basePrintTicket, PageSetup pageSetup)
    {
      // The desired ticket goes through a DEVMODE built on the user defaults, so settings it
      // leaves out are filled from the user's defaults.
      byte[] devMode = basePrintTicket == null ? null : printTicketConverter.ConvertPrintTicketToDevMode(basePrintTicket, BaseDevModeType.UserDefault);
      PrintTicket printTicket = ImportPageSetup(GetDevModeOrDefaultPrintTicket(printTicketConverter, devMode), pageSetup);
      // The result is merged over the queue's user ticket, or its default ticket when there is
      // none, and validated. It therefore only holds settings the printer accepts.
      return printQueue.MergeAndValidatePrintTicket(printQueue.UserPrintTicket ?? printQueue.DefaultPrintTicket, printTicket).ValidatedPrintTicket;
    }

    static PrintTicket GetDevModeOrDefaultPrintTicket(PrintTicketConverter printTicketConverter, byte[] devMode)
    {
      return devMode == null ? new PrintTicket() : printTicketConverter.ConvertDevModeToPrintTicket(devMode);
    }

    static PrintTicket ImportPageSetup(PrintTicket printTicket, PageSetup pageSetup)
    {
      // Both a null ticket and a null page setup are allowed. With no page setup the ticket is
      // returned with no paper or orientation set.
      if (printTicket == null)
        printTicket = new PrintTicket();

      if (pageSetup == null)
        return printTicket;

      // What desired papertype should be used?
      int papersource = 0;
      switch (pageSetup.GetPageFormat())
      {
        case PageFormat.Letter:
          papersource = 1;
          break;
        case PageFormat.Legal:
          papersource = 5;
          break;
        case PageFormat.Executive:
          papersource = 7;
          break;
        case PageFormat.A3:
          papersource = 8;
          break;
        case PageFormat.A4:
          papersource = 9;
          break;
        case PageFormat.A5:
          papersource = 11;
          break;
        case PageFormat.B4:
          papersource = 12;
          break;
        case PageFormat.Ledger:
          papersource = 17;
          break;
        case PageFormat.DL:
          papersource = 27;
          break;
        case PageFormat.C5:
          papersource = 28;
          break;
        case PageFormat.B5:
          papersource = 34;
          break;
        case PageFormat.A2:
          papersource = 66;
          break;
        case PageFormat.A6:
          papersource = 70;
          break;
        case PageFormat.Custom:
          break;
        default:
          // Page formats not listed leave paper size and orientation unchanged.
          return printTicket;
      }

      // If the requested papersource is unknown, make sure the document will look alike.
      if (papersource == 0)
        printTicket.PageMediaSize = new PageMediaSize((double)pageSetup.PageWidth * 96 / 72, (double)pageSetup.PageHeight * 96 / 72);
      else
        printTicket.PageMediaSize = new PageMediaSize(paperTypes[papersource]);

      // Orientations other than portrait or landscape keep the ticket's existing orientation and
      // borderless setting.
      switch (pageSetup.Orientation)
      {
        case External.Drawing.PageOrientation.Portrait:
          printTicket.PageOrientation = System.Printing.PageOrientation.Portrait;
          printTicket.PageBorderless = PageBorderless.None;
          break;
        case External.Drawing.PageOrientation.Landscape:
          printTicket.PageOrientation = System.Printing.PageOrientation.Landscape;
          printTicket.PageBorderless = PageBorderless.None;
          break;
      }

      return printTicket;
    }
  }
}
