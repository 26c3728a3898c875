/*
 * Holds the settings for one print job. The copy count lives in a System.Printing PrintTicket,
 * which is either default or loaded from a caller-supplied XML stream. The page range and document
 * name are kept in fields, and the property setters validate the copy count and the range bounds.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Printing;
using RalsaLin.Pdf.Rendering;

namespace RalsaLin.Pdf
{
    sealed class PrintOptions
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const string DefaultDocumentName = "PDF";
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PrintTicket PrintTicket { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int fromPage;

        /// <summary>
        /// Starts at int.MaxValue, so the range has no upper bound until ToPage is set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int toPage = int.MaxValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string documentName;

        public PrintOptions()
            : this(null)
        { }

        public PrintOptions(Stream xmlStream)
        {
            if (xmlStream == null)
                this.PrintTicket = new PrintTicket();
            else
                this.PrintTicket = new PrintTicket(xmlStream);
        }

        public int CopyCount
        {
            // A ticket with no copy count is read as 1.
            get => (int)(this.PrintTicket.CopyCount ?? 1);
            set
            {
                if (value < 1)
                    throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(1));
                this.PrintTicket.CopyCount = value;
            }
        }
        
        /// <summary>
        /// Only negatives are rejected here. ToPage is checked against the current FromPage when it
        /// is set, so set FromPage first; raising FromPage later is not checked against ToPage.
        /// </summary>
        public int FromPage
        {
            get => this.fromPage;
            set
            {
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
                this.fromPage = value;
            }
        }

        public int ToPage
        {
            get => this.toPage;
            set
            {
                if (value < this.FromPage)
                    throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentLessThan(this.FromPage));
                this.toPage = value;
            }
        }

        public string DocumentName
        {
            // Null or never set falls back to "PDF".
            get => this.documentName ?? DefaultDocumentName;
            set => this.documentName = value;
        }
    }
}
