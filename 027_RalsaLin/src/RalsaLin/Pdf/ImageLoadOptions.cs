/*
 * Holds image-loading settings for PDF output and exposes them through IPdfImageLoadOptions. The
 * target PDF version decides which image features are allowed, and a null version lifts every
 * version limit.
 */
using System.Diagnostics;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Imaging.Pdf;

namespace RalsaLin.Pdf
{
    sealed class ImageLoadOptions : IPdfImageLoadOptions
    {
        /// <summary>
        /// Returns one shared instance, so a change made through Default is seen by every later
        /// caller that reads it.
        /// </summary>
        public static ImageLoadOptions Default
        {
            [DebuggerStepThrough]
            get { return s_default; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int FrameIndex { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool SetMetadata { get; set; }

        /// <summary>
        /// Defaults to PDF 1.4, so with the other defaults 16-bit components are off while explicit
        /// and soft masks are on.
        /// </summary>
        public PdfVersion? Version { get; set; } = PdfVersion.PDF_1_4;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool AllowTransparency { get; set; } = true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool Allow16BitPerColorComponent { get; set; } = true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool Is16BitsPerComponentSupported
        {
            // True only when 16-bit components are allowed and the version is null or at least
            // 1.5; at the default 1.4 the comparison fails and this returns false.
            [DebuggerStepThrough]
            get { return Allow16BitPerColorComponent && (Version == null || PdfVersionHelper.CompareTo(Version, PdfVersion.PDF_1_5) >= 0); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsExplicitMaskSupported
        {
            [DebuggerStepThrough]
            get { return AllowTransparency && (Version == null || PdfVersionHelper.CompareTo(Version, PdfVersion.PDF_1_3) >= 0); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsSoftMaskSupported
        {
            [DebuggerStepThrough]
            get { return AllowTransparency && (Version == null || PdfVersionHelper.CompareTo(Version, PdfVersion.PDF_1_4) >= 0); }
        }

        /// <summary>
        /// A null version becomes int.MaxValue, the largest int, so it ranks above every numbered
        /// version, in step with the null handling in the properties above.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfImageLoadOptions.Version => Version.HasValue ? (int)Version.Value : int.MaxValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int IPdfImageLoadOptions.FrameIndex => FrameIndex;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfImageLoadOptions.AllowTransparency => AllowTransparency;

        /// <summary>
        /// Always null, so no backdrop colour is ever supplied from these options.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Color? IPdfImageLoadOptions.BackdropColor => null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IPdfImageLoadOptions.SetMetadata => SetMetadata;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly ImageLoadOptions s_default = new ImageLoadOptions();
    }
}
