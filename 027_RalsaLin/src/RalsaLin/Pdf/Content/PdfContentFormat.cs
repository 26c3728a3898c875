/*
 * Groups the fill, stroke, clip, text and device format facets of one content element, each built
 * on the same IPdfContentFormatProvider. Getters create each facet wrapper lazily on first read
 * and cache it; setters do not replace the cached wrapper but copy the assigned value's data into
 * the provider through that facet's static SetData. The static SetData pair copies a whole format
 * from another provider, cloning format data when the source belongs to a different PdfDocument
 * and sharing the instance otherwise.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfContentFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentFormatProvider provider;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfFillFormat fill = null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfStrokeFormat stroke = null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfClipFormat clip = null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfTextFormat text = null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDeviceIndependentFormat deviceIndependent = null;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDeviceDependentFormat deviceDependent = null;

        /// <summary>
        /// Every facet wrapper this instance creates is constructed with this one provider.
        /// </summary>
        internal PdfContentFormat(IPdfContentFormatProvider provider)
        {
            this.provider = provider;
        }

        public PdfFillFormat Fill
        {
            get
            {
                // Created once and reused; assigning Fill later writes into the provider and
                // leaves this cached instance in place.
                return fill ?? (fill = new PdfFillFormat(provider));
            }
            set
            {
                PdfFillFormat.SetData(provider, value);
            }
        }

        public PdfStrokeFormat Stroke
        {
            get
            {
                return stroke ?? (stroke = new PdfStrokeFormat(provider));
            }
            set
            {
                PdfStrokeFormat.SetData(provider, value);
            }
        }

        public PdfClipFormat Clip
        {
            get
            {
                return clip ?? (clip = new PdfClipFormat(provider));
            }
            set
            {
                PdfClipFormat.SetData(provider, value);
            }
        }

        public PdfTextFormat Text
        {
            get
            {
                return text ?? (text = new PdfTextFormat(provider));
            }
            set
            {
                PdfTextFormat.SetData(provider, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDeviceIndependentFormat DeviceIndependent
        {
            get
            {
                return deviceIndependent ?? (deviceIndependent = new PdfDeviceIndependentFormat(provider));
            }
            set
            {
                PdfDeviceIndependentFormat.SetData(provider, value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDeviceDependentFormat DeviceDependent
        {
            get
            {
                return deviceDependent ?? (deviceDependent = new PdfDeviceDependentFormat(provider));
            }
            set
            {
                PdfDeviceDependentFormat.SetData(provider, value);
            }
        }

        internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider formatProvider)
        {
            // A null source resets the provider to PdfContentFormatData.Initial instead of keeping
            // its previous format data.
            if (formatProvider != null)
            {
                // The applied flags and the fill and clip rules are copied as plain values,
                // separately from the format data handled below.
                provider.FillIsApplied = formatProvider.FillIsApplied;
                provider.FillRule = formatProvider.FillRule;
                provider.StrokeIsApplied = formatProvider.StrokeIsApplied;
                provider.ClipIsApplied = formatProvider.ClipIsApplied;
                provider.ClipRule = formatProvider.ClipRule;

                PdfDocument data = provider.Document;
                PdfDocument formatData = formatProvider.Document;

                // A source from another PdfDocument gets a clone made through the context returned
                // by data.BeginClone(formatData); within the same document the instance is shared.
                if (!ReferenceEquals(data, formatData))
                {
                    provider.ContentFormatData = formatProvider.FormatData.Clone(data.BeginClone(formatData));
                }
                else
                {
                    // Before the same instance is assigned to the provider, the source's format
                    // data is passed to PdfFormatHelper.CacheFormatData.
                    PdfFormatHelper.CacheFormatData((IPdfContentFormatDataProvider)formatProvider);
                    provider.ContentFormatData = formatProvider.FormatData;
                }
            }
            else
            {
                provider.ContentFormatData = PdfContentFormatData.Initial;
            }
        }

        internal static void SetData(IPdfContentFormatProvider provider, PdfContentFormat format)
        {
            // A null format maps to a null provider, which the overload above turns into a reset
            // to Initial.
            SetData(provider, format != null ? format.provider : null);
        }
    }
}
