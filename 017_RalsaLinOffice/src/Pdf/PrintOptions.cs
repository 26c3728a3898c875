/*
 * Holds print settings: the copy count is kept in a System.Printing PrintTicket, while the page
 * range and the document name are stored in fields here.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Printing;

namespace RalsaLin.Office.Pdf
{
    internal sealed class PrintOptions
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int fromPage;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int toPage = int.MaxValue;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const string DefaultDocumentName = "PDF";

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string documentName;

        public PrintOptions()
            : this(null)
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PrintTicket PrintTicket
        {
            get;
        }

        /// <summary>
        /// A null stream gives a default ticket; otherwise the ticket is read from the given XML
        /// stream.
        /// </summary>
        public PrintOptions(Stream xmlStream)
        {
            this.PrintTicket = xmlStream == null ? new PrintTicket() : new PrintTicket(xmlStream);
        }

        public Int32 CopyCount
        {
            get
            {
                // A ticket without a copy count reads as 1.
                return this.PrintTicket.CopyCount ?? 1;
            }
            set
            {
                // Values below 1 are rejected, so the ticket never holds zero or negative copies.
                if (value < 1)
                    throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));

                this.PrintTicket.CopyCount = value;
            }
        }

        public Int32 FromPage
        {
            get
            {
                return this.fromPage;
            }
            set
            {
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");

                this.fromPage = value;
            }
        }

        public Int32 ToPage
        {
            get
            {
                return this.toPage;
            }
            set
            {
                // Checked against FromPage as it is at the time of assignment; with FromPage at 3,
                // for example, setting 2 throws.
                if (value < this.FromPage)
                    throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(this.FromPage));

                this.toPage = value;
            }
        }

        public String DocumentName
        {
            get
            {
                // An unset or null name reads as "PDF".
                return this.documentName ?? DefaultDocumentName;
            }
            set
            {
                this.documentName = value;
            }
        }
    }
}
