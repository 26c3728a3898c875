/*
 * Attaches a PDF integer to an enum field. The parameterless form marks the field as skipped.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf
{
    [AttributeUsage(AttributeTargets.Field)]
    internal sealed class PdfEnumIntegerAttribute : Attribute
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int? value;

        /// <summary>
        /// When Skip is true, the nullable has no value, so reading Value throws
        /// InvalidOperationException.
        /// </summary>
        public int Value => this.value.Value;

        public bool Skip => !this.value.HasValue;

        public PdfEnumIntegerAttribute(int value)
        {
            this.value = value;
        }

        public PdfEnumIntegerAttribute()
        {
        }
    }
}
