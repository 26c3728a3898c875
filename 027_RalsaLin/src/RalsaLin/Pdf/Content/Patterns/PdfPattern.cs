/*
 * Wraps a pattern dictionary as a content resource and exposes its PatternType, Matrix and colored
 * flag. Each wrapper registers itself as the dictionary's attached object. FromDictionary then
 * returns that existing wrapper when there is one. Otherwise it builds a tiling or shading
 * subclass from the stored type number. CloneIfNeeded and Clone copy the underlying stream or
 * dictionary, then go back through FromDictionary to get the wrapper for the copy.
 */
namespace RalsaLin.Pdf.Content.Patterns
{
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Objects;

    internal abstract class PdfPattern : PdfContentResource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PatternTypeEntryInfo = new PdfDictionaryEntryInfo("PatternType", PdfValueTypes.Number, 182, PdfVersion.PDF_1_0, PdfValueOptions.Required, null);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo MatrixEntryInfo = new PdfDictionaryEntryInfo("Matrix", PdfValueTypes.Array, 183, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
        [SuppressMessage("Microsoft.Usage", "CA2213:DisposableFieldsShouldBeDisposed")]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        private protected PdfPattern(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;

            // Attaching here lets FromDictionary hand back this same instance later, so one
            // dictionary never gets a second wrapper.
            this.dictionary.AttachedObject = this;
        }

        internal sealed override PdfBasicCollection Source
        {
            get { return this.dictionary; }
        }

        internal sealed override PdfDictionary Dictionary
        {
            get { return this.dictionary; }
        }

        internal sealed override PdfObjectType Type
        {
            get { return this.GetTypeValue(false, PdfObjectType.Pattern); }
            set { this.SetTypeValue(value, false, PdfObjectType.Pattern); }
        }

        public PdfPatternType PatternType
        {
            // The stored number is one-based and the enum is zero-based: a stored 1 reads as enum
            // value 0 and a stored 2 as 1. The setter adds the 1 back.
            get { return (PdfPatternType)(this.dictionary.GetValue<PdfInteger>(PatternTypeEntryInfo).Value - 1); }
            internal set { this.dictionary[PatternTypeEntryInfo] = Pdf.Objects.PdfInteger.Create((int)value + 1); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract bool IsColoredCore { get; }

        public bool IsColored
        {
            get { return this.IsColoredCore; }
        }

        public PdfMatrix Transform
        {
            get { return PdfMatrix.FromArray((PdfArray)this.dictionary[MatrixEntryInfo]); }
            // Assigning the identity matrix stores null, so the entry is left out of the
            // dictionary instead of being written.
            set { this.dictionary[MatrixEntryInfo] = value == PdfMatrix.Identity ? null : value.ToArray(); }
        }

        internal static PdfPattern FromDictionary(PdfDictionary dictionary)
        {
            if (dictionary.AttachedObject != null)
                return (PdfPattern)dictionary.AttachedObject;

            // Only stored values 1 and 2 map to a subclass; any other number returns null rather
            // than throwing.
            switch (dictionary.GetValue<PdfInteger>(PatternTypeEntryInfo).Value)
            {
                case 1:
                    return dictionary.GetOrCreateAttachedObject<PdfTilingPattern>();
                case 2:
                    return dictionary.GetOrCreateAttachedObject<PdfShadingPattern>();
                default:
                    return null;
            }
        }

        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        {
            return CloneIfNeeded(document);
        }

        internal PdfPattern CloneIfNeeded(PdfDocument document)
        {
            PdfBasicContainer specified;
            // When this call returns true, the container it hands back is used instead of this
            // one. A stream is unwrapped to its dictionary before FromDictionary finds or creates
            // the wrapper. When it returns false, this instance is returned unchanged.
            if (VerifyOrSetOrClone(
                this.dictionary.StreamOrSelf,
                document,
                true,
                out specified))
                return FromDictionary(specified.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)specified).Dictionary : (PdfDictionary)specified);

            return this;
        }

        internal PdfPattern Clone(PdfCloneContext context)
        {
            // The clone context works on the stream-or-dictionary container, and the result is
            // unwrapped to a dictionary the same way as in CloneIfNeeded.
            PdfBasicContainer clone = this.dictionary.StreamOrSelf;
            clone = context.GetOrClone(clone);
            return FromDictionary(clone.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)clone).Dictionary : (PdfDictionary)clone);
        }
    }
}
