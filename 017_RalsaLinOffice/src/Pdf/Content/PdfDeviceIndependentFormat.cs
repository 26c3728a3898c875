/*
 * Exposes the device-independent rendering settings (rendering intent, blend mode, soft mask,
 * alpha source and black point compensation) as checked properties that forward to an
 * IPdfContentFormatProvider, with no state of their own. Each setter except AlphaSource rejects
 * null input, and blend mode and soft mask also pass through CloneIfNeeded against the provider.
 * SetData copies the whole device-independent block between providers, sharing cached data within
 * one document, cloning it across documents and resetting it to the initial data when the source
 * is null.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    // Proxy to a subset of PdfContentFormatData relevant to device independent rendering.
    internal sealed class PdfDeviceIndependentFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentFormatProvider provider;

        internal PdfDeviceIndependentFormat(IPdfContentFormatProvider provider) => this.provider = provider;

        public PdfColorRenderingIntent RenderingIntent
        {
            get => this.provider.DeviceIndependentRenderingIntent;
            // The intent is accepted only when its Value is not null; otherwise
            // ArgumentNullException is thrown and nothing is stored.
            set => this.provider.DeviceIndependentRenderingIntent = value.Value is not null
                ? value
                : throw new ArgumentNullException(nameof(value));
        }

        public PdfBasicObject? BlendMode
        {
            get => this.provider.DeviceIndependentBlendMode;
            // Null is rejected first; only a non-null value reaches CloneIfNeeded and the
            // provider. The soft mask setter below works the same way.
            set => this.provider.DeviceIndependentBlendMode =
                (value ?? throw new ArgumentNullException(nameof(value))).CloneIfNeeded(this.provider);
        }

        public PdfBasicObject? SoftMask
        {
            get => this.provider.DeviceIndependentSoftMask;
            set => this.provider.DeviceIndependentSoftMask =
                (value ?? throw new ArgumentNullException(nameof(value))).CloneIfNeeded(this.provider);
        }

        public bool AlphaSource
        {
            get => this.provider.DeviceIndependentAlphaSource;
            set => this.provider.DeviceIndependentAlphaSource = value;
        }

        public PdfName BlackPointCompensation
        {
            get => this.provider.DeviceIndependentBlackPointCompensation;
            // Null is rejected, so the setting can be replaced but never cleared through this
            // property.
            set => this.provider.DeviceIndependentBlackPointCompensation =
                value ?? throw new ArgumentNullException(nameof(value));
        }

        /// <summary>
        /// Same document means the target shares the source's cached data object; another document
        /// means the data is cloned through a context begun from the source document.
        /// </summary>
        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider? deviceIndependentFormatProvider)
        {
            var data = PdfDeviceIndependentFormatData.Initial;
            if (deviceIndependentFormatProvider is not null)
            {
                var document = provider.Document;
                var sourceDocument = deviceIndependentFormatProvider.Document;
                data = document == sourceDocument
                    ? PdfFormatHelper.GetCachedDeviceIndependentFormatData(deviceIndependentFormatProvider)
                    : deviceIndependentFormatProvider.FormatData.DeviceIndependent.Clone(document.BeginClone(sourceDocument));
            }
            provider.DeviceIndependentData = data;
        }

        internal static void SetData(IPdfContentFormatProvider provider, PdfDeviceIndependentFormat? deviceIndependentFormat) =>
            SetData(provider, deviceIndependentFormat?.provider);
    }
}
