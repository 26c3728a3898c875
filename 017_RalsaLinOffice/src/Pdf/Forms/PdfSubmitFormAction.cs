/*
 * Wraps a PDF submit-form action dictionary, whose F entry holds the target URL as a file
 * specification and whose optional Flags integer stores the export format and empty-field option
 * as bits. The static constructor registers a factory so that existing action dictionaries are
 * wrapped as this type, while Create builds a new dictionary and stamps the SubmitForm type. Flag
 * reads and writes go through GetFlags and SetFlags, which treat a missing Flags entry as zero and
 * remove the entry when all bits are cleared.
 */
using RalsaLin.Office.Pdf.Actions;
using RalsaLin.Office.Pdf.Objects;
using System;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfSubmitFormAction : PdfAction
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo("F", PdfValueTypes.String | PdfValueTypes.Dictionary, 460, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FlagsEntryInfo = new PdfDictionaryEntryInfo("Flags", PdfValueTypes.Number, 460, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CharSetEntryInfo = new PdfDictionaryEntryInfo("CharSet", PdfValueTypes.String, 460, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private PdfFormActionSelectedFieldCollection selectedFields;

        internal static PdfSubmitFormAction Create()
        {
            // The type entry must be set explicitly because the private constructor only wraps the
            // dictionary.
            var action = new PdfSubmitFormAction(PdfAction.CreateDictionary());
            action.Initialize();
            return action;
        }

        static PdfSubmitFormAction()
        {
            // Lets the object layer create this wrapper for dictionaries it meets, instead of a
            // generic action.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfSubmitFormAction(dictionary)));
        }

        private PdfSubmitFormAction(PdfDictionary dictionary)
            : base(dictionary)
        {
        }

        /// <inheritdoc/>
        internal override void Initialize()
        {
            this.SetActionType(PdfActionType.SubmitForm);
        }

        /// <inheritdoc/>
        public override PdfActionType ActionType => PdfActionType.SubmitForm;

        public string Url
        {
            get
            {
                return PdfFileSpecification.GetFileSpecificationString(this.dictionary[FEntryInfo]);
            }
            set
            {
                // Stored as a URL file specification dictionary that is not separately settable.
                this.dictionary[FEntryInfo] = PdfFileSpecification.CreateUrl(value).Dictionary.AsSettable(false);
            }
        }

        public PdfFormDataFormat ExportFormat
        {
            get
            {
                // Bits are tested in priority order: SubmitPDF first, then XFDF, then ExportFormat
                // for HTML; with none set the format is FDF. For example, flags holding both XFDF
                // and ExportFormat read as XFDF.
                if (this.HasFlag(PdfFormActionFlags.SubmitPDF))
                {
                    return PdfFormDataFormat.PDF;
                }
                if (this.HasFlag(PdfFormActionFlags.XFDF))
                {
                    return PdfFormDataFormat.XFDF;
                }
                if (this.HasFlag(PdfFormActionFlags.ExportFormat))
                {
                    return PdfFormDataFormat.HTML;
                }
                return PdfFormDataFormat.FDF;
            }
            set
            {
                // Each branch sets one format bit and clears the other two, so the getter's
                // priority order cannot pick a stale bit; other bits are untouched.
                if (value != this.ExportFormat)
                {
                    switch (value)
                    {
                        case PdfFormDataFormat.PDF:
                            this.SetFormActionFlag(PdfFormActionFlags.SubmitPDF, true);
                            this.SetFormActionFlag(PdfFormActionFlags.XFDF, false);
                            this.SetFormActionFlag(PdfFormActionFlags.ExportFormat, false);
                            break;
                        case PdfFormDataFormat.XFDF:
                            this.SetFormActionFlag(PdfFormActionFlags.SubmitPDF, false);
                            this.SetFormActionFlag(PdfFormActionFlags.XFDF, true);
                            this.SetFormActionFlag(PdfFormActionFlags.ExportFormat, false);
                            break;
                        case PdfFormDataFormat.HTML:
                            this.SetFormActionFlag(PdfFormActionFlags.SubmitPDF, false);
                            this.SetFormActionFlag(PdfFormActionFlags.XFDF, false);
                            this.SetFormActionFlag(PdfFormActionFlags.ExportFormat, true);
                            break;
                        case PdfFormDataFormat.FDF:
                            this.SetFormActionFlag(PdfFormActionFlags.SubmitPDF, false);
                            this.SetFormActionFlag(PdfFormActionFlags.XFDF, false);
                            this.SetFormActionFlag(PdfFormActionFlags.ExportFormat, false);
                            break;
                    }
                }
            }
        }

        public PdfFormActionSelectedFieldCollection SelectedFields
        {
            get
            {
                if (this.selectedFields == null)
                {
                    // Created on first use over the same dictionary, so its changes land directly
                    // in this action.
                    this.selectedFields = new PdfFormActionSelectedFieldCollection(this.dictionary);
                }
                return this.selectedFields;
            }
        }

        public bool IncludeEmptyFields
        {
            get
            {
                return this.HasFlag(PdfFormActionFlags.IncludeNoValueFields);
            }
            set
            {
                if (this.IncludeEmptyFields != value)
                {
                    this.SetFormActionFlag(PdfFormActionFlags.IncludeNoValueFields, value);
                }
            }
        }

        private bool HasFlag(PdfFormActionFlags flag)
        {
            return EnumHelper.HasFlag((int)GetFlags(this.dictionary), (int)flag);
        }

        private void SetFormActionFlag(PdfFormActionFlags flag, bool value)
        {
            // Reads the current flags, changes one bit, and writes the whole value back.
            SetFlags(this.dictionary, (PdfFormActionFlags)EnumHelper.SetFlag((int)GetFlags(this.dictionary), (int)flag, value));
        }

        internal static PdfFormActionFlags GetFlags(PdfDictionary dictionary)
        {
            var flags = (PdfInteger)dictionary[FlagsEntryInfo];
            if (flags == null)
            {
                return PdfFormActionFlags.None;
            }

            return (PdfFormActionFlags)flags.Value;
        }

        internal static void SetFlags(PdfDictionary dictionary, PdfFormActionFlags value)
        {
            // A zero value removes the Flags entry instead of writing 0, and GetFlags reads a
            // missing entry as None.
            dictionary[FlagsEntryInfo] = (PdfBasicObject)(value == 0 ? null : PdfInteger.Create((int)value));
        }
    }
}
