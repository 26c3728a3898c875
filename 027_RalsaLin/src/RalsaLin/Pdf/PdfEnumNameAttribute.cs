/*
 * Attaches a PDF name to an enum field; a null name marks the field as skipped.
 */
using System;

namespace RalsaLin.Pdf
{
    [AttributeUsage(AttributeTargets.Field)]
    internal sealed class PdfEnumNameAttribute : Attribute
    {
        public string Name { get; }

        public bool Skip => this.Name is null;

        public PdfEnumNameAttribute(string name)
        {
            this.Name = name;
        }
    }
}
