/*
 * Base class for exceptions about one invalid PDF value. It stores the offending object, and
 * subclasses supply a descriptor through ValueInfo. The help link and the list of acceptable
 * object types are both read from that descriptor, so neither can be set from outside.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Pdf
{
    internal abstract class InvalidPdfValueException : PdfException
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract PdfValueInfo ValueInfo { get; }

        public PdfBasicObject Value { get; }

        private protected InvalidPdfValueException(string message, PdfBasicObject value) :
            base(message, null)
        {
            this.Value = value;
        }

        public sealed override string HelpLink
        {
            get
            {
                return this.ValueInfo.Link;
            }
            set
            {
                // HelpLink is fixed by the value descriptor, so any attempt to assign it throws.
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// ToList takes a snapshot of the types on each read, so callers cannot enumerate the
        /// descriptor's lazy sequence again.
        /// </summary>
        public IEnumerable<PdfBasicObjectType> ValueAppropriateTypes => this.ValueInfo.Type.GetObjectTypes().ToList();
    }
}
