using System;
using System.Printing;
using System.IO;

namespace RalsaLin.Document
{
	using External.Utils;

	/// <summary>
	/// Defines all the options used for printing a <see cref="DocumentModel"/>.
	/// </summary>
	public sealed partial class PrintOptions
	{
		/// <summary>
		/// Initializes a PrintOptions instance of default write mode and default document settings.
		/// </summary>
		public PrintOptions()
		{
			// Needs a default print queue on the local machine; the default ticket is read from
			// it.
			printTicket = LocalPrintServer.GetDefaultPrintQueue().DefaultPrintTicket;
			fromPage = 0;
			// A toPage of -1 means print to the end of the document.
			toPage = -1;
			metafileScaleFactor = 2;
			documentName = DefaultDocumentName;
		}

		/// <summary>
		/// Initializes a PrintOptions instance of write mode from a stream.
		/// </summary>
		/// <param name="xmlStream">
		/// a stream of a xml file of PrinterTicket
		/// </param>
		/// <exception cref="ArgumentNullException">xmlStream is null.</exception>
		/// <exception cref="ArgumentException">
		/// Note the following special cases:
		/// .QueueName and JobName in the xmlStream will not be read
		/// .A print ticket that does not contain all of the known settings does not validate.
		/// Any one property that is missing causes all of the properties to be ignored.
		///</exception>
		public PrintOptions(Stream xmlStream)
		{
			TorlavoHelper.AssertNotNull(xmlStream, "xmlStream");
			// Reads the print ticket from the caller's stream; the stream is not disposed here.
			printTicket = new PrintTicket(xmlStream);
			fromPage = 0;
			toPage = -1;
			metafileScaleFactor = 2;
			documentName = DefaultDocumentName;
		}

		// Returns the PrintTicket wrapped by this object
		internal PrintTicket PrintTicket
		{
			get { return printTicket; }
		}

		private readonly PrintTicket printTicket;

		/// <summary>
		/// Gets or sets whether or not to print multiple copies of a document.
		/// </summary>
		/// <returns>
		/// The copy count returned as a int.
		/// </returns>
		///<exception cref="ArgumentOutOfRangeException">
		///Value is less or equal to zero. -or- Value is above 9999.
		///</exception>
		public int CopyCount
		{
			get
			{
				// When the ticket has no copy count, -1 is returned.
				return printTicket.CopyCount ?? -1;
			}

			set
			{
				// The range is 1 to 9999 inclusive.
				if (value < 1 || value > 9999)
				{
					throw new ArgumentOutOfRangeException("CopyCount", "Copy count must be an integer value between 1 and 9999 inclusive.");
				}
				printTicket.CopyCount = value;
			}
		}

		/// <summary>
		/// Gets or sets the number of document pages being printed on a printsheet
		/// </summary>
		/// <returns>
		/// The pagesPerSheet returned as a int.
		/// </returns>
		///<exception cref="ArgumentOutOfRangeException">
		///Value is less or equal to zero.
		///</exception>
		public int PagesPerSheet
		{
			get
			{
				// When the ticket does not set pages per sheet, 1 is returned.
				return printTicket.PagesPerSheet ?? 1;
			}
			set
			{
				if (value < 1)
				{
					throw new ArgumentOutOfRangeException("PagesPerSheet", "PagesPerSheet must be positive integer.");
				}

				printTicket.PagesPerSheet = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating the page to start printing from.
		/// </summary>
		/// <returns>
		/// The first page of a document returned as a int.
		/// </returns>
		///<exception cref="ArgumentOutOfRangeException">
		///Value is less than zero.
		///</exception>
		public int FromPage
		{
			get
			{
				return fromPage;
			}
			set
			{
				if (value < 0)
				{
					throw new ArgumentOutOfRangeException("FromPage", "FromPage index must be greater than or equal to zero");
				}

				// Reset toPage to the DefaultValue = -1, which is length of the document.
				toPage = -1;

				// Change the value of fromPage.
				fromPage = value;
			}
		}
		private int fromPage;

		/// <summary>
		/// Gets or sets a value indicating the page to stop printing.
		/// </summary>
		/// <returns>
		/// The last page of a document returned as a int.
		/// </returns>
		///<exception cref="ArgumentOutOfRangeException">
		///Value is less than one.
		///</exception>
		public int ToPage
		{
			get
			{
				return toPage;
			}
			set
			{
				// ToPage cannot be set back to -1 through this setter; only setting FromPage
				// restores the default.
				if (value < 1)
				{
					throw new ArgumentOutOfRangeException("ToPage", "ToPage index must be greater than zero");
				}

				toPage = value;
			}
		}
		private int toPage;

		/// <summary>
		/// Gets or sets the scale to be used when converting metafile objects.
		/// </summary>
		/// <returns>
		/// The scale of type double.
		/// </returns>
		///<exception cref="ArgumentOutOfRangeException">Value is less than or equal to zero.</exception>
		public double MetafileScaleFactor
		{
			get
			{
				return metafileScaleFactor;
			}
			set
			{
				if (value <= 0)
				{
					throw new ArgumentOutOfRangeException("MetafileScaleFactor", "Metafile Scale Factor must be greater than zero.");
				}

				metafileScaleFactor = value;
			}
		}
		private double metafileScaleFactor;

		/// <summary>
		/// Gets or sets a value indicating document name
		/// </summary>
		/// <returns>
		/// The document name returned as a string.
		/// </returns>
		/// <exception cref="ArgumentNullException">value is null</exception>
		public string DocumentName
		{
			get { return documentName; }
			set
			{
				// Null is rejected, but an empty name is allowed.
				TorlavoHelper.AssertNotNull(value, "DocumentName");
				documentName = value;
			}
		}
		private string documentName;

		// The name a print job gets when the caller sets none.
		private const string DefaultDocumentName = "Document";
	}
}
