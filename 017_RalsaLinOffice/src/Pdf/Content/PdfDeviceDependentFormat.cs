/*
 * Exposes the device-dependent graphics settings as checked properties that forward every read and
 * write to an IPdfContentFormatProvider, keeping no state of its own. Setters reject out-of-range
 * or null input before anything reaches the provider, and object-valued settings pass through
 * CloneIfNeeded against that provider. The static SetData pair copies the whole device-dependent
 * block from one provider to another. Within one document the cached data object is reused; across
 * documents it is cloned into the target document; a null source resets the target to the initial
 * data.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    // Proxy to a subset of PdfContentFormatData relevant to device dependent rendering.
    internal sealed class PdfDeviceDependentFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentFormatProvider provider;

        internal PdfDeviceDependentFormat(IPdfContentFormatProvider provider) => this.provider = provider;

        public bool OverprintFill
        {
            get => this.provider.DeviceDependentOverprintFill;
            set => this.provider.DeviceDependentOverprintFill = value;
        }

        public bool OverprintStroke
        {
            get => this.provider.DeviceDependentOverprintStroke;
            set => this.provider.DeviceDependentOverprintStroke = value;
        }

        public int OverprintMode
        {
            get => this.provider.DeviceDependentOverprintMode;
            // Only the two modes 0 and 1 are accepted; for example 2 throws ArgumentException and
            // leaves the provider unchanged.
            set => this.provider.DeviceDependentOverprintMode = (value == 0 || value == 1)
                ? value
                : throw new ArgumentException(Messages.ArgumentMustBeOneOfTheFollowing(0, 1), nameof(value));
        }

        public PdfBasicObject? BlackGeneration
        {
            get => this.provider.DeviceDependentBlackGeneration;
            // The value is passed through CloneIfNeeded with this provider before it is stored;
            // the next three setters follow the same step.
            set => this.provider.DeviceDependentBlackGeneration = value.CloneIfNeeded(this.provider);
        }

        public PdfBasicObject? UndercolorRemoval
        {
            get => this.provider.DeviceDependentUndercolorRemoval;
            set => this.provider.DeviceDependentUndercolorRemoval = value.CloneIfNeeded(this.provider);
        }

        public PdfBasicObject? Transfer
        {
            get => this.provider.DeviceDependentTransfer;
            set => this.provider.DeviceDependentTransfer = value.CloneIfNeeded(this.provider);
        }

        public PdfBasicObject? Halftone
        {
            get => this.provider.DeviceDependentHalftone;
            set => this.provider.DeviceDependentHalftone = value.CloneIfNeeded(this.provider);
        }

        public PdfPoint? HalftoneOrigin
        {
            get => this.provider.DeviceDependentHalftoneOrigin;
            // Null is rejected here even though the getter can return null, so an origin can be
            // replaced through this property but not cleared.
            [param: DisallowNull]
            set => this.provider.DeviceDependentHalftoneOrigin =
                value ?? throw new ArgumentNullException(nameof(value));
        }

        public double Flatness
        {
            get => this.provider.DeviceDependentFlatness;
            // The value is checked by PdfNumber.Verify and must then be strictly positive: 0.5 is
            // stored, while 0 or -1 throws ArgumentOutOfRangeException.
            set => this.provider.DeviceDependentFlatness = PdfNumber.Verify(value) > 0
                ? value
                : throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than or equal to zero.");
        }

        public double Smoothness
        {
            get => this.provider.DeviceDependentSmoothness;
            // The accepted range is 0 to 1 with both ends included, so 0 and 1 are stored and 1.5
            // throws.
            set => this.provider.DeviceDependentSmoothness = PdfNumber.Verify(value) is >= 0 and <= 1
                ? value
                : throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 1));
        }

        /// <summary>
        /// Replaces the target's device-dependent block as a whole rather than copying settings one
        /// by one; the data starts as the initial block and stays so when no source is given.
        /// </summary>
        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider? deviceDependentFormatProvider)
        {
            var data = PdfDeviceDependentFormatData.Initial;
            if (deviceDependentFormatProvider is not null)
            {
                var document = provider.Document;
                var sourceDocument = deviceDependentFormatProvider.Document;
                // The same document lets the target share the source's cached data object; for
                // another document the data is deep-cloned through a clone context begun from the
                // source document, so object values are translated into the target document.
                data = document == sourceDocument
                    ? PdfFormatHelper.GetCachedDeviceDependentFormatData(deviceDependentFormatProvider)
                    : deviceDependentFormatProvider.FormatData.DeviceDependent.Clone(document.BeginClone(sourceDocument));
            }
            provider.DeviceDependentData = data;
        }

        /// <summary>
        /// Unwraps the proxy to its provider; a null proxy resets the target to the initial block.
        /// </summary>
        internal static void SetData(IPdfContentFormatProvider provider, PdfDeviceDependentFormat? deviceDependentFormat) =>
            SetData(provider, deviceDependentFormat?.provider);
    }
}
