/*
 * Stores the device-independent rendering settings as a value object together with a bit set of
 * explicitly assigned settings. Setters write through the base Set helper and then mark their flag
 * even if the value is unchanged. Equality and hashing cover every field and the flag set; cloning
 * copies the object and, given a context, translates blend mode and soft mask when they are
 * containers, leaving the two name fields shared.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfDeviceIndependentFormatData : PdfFormatData<PdfDeviceIndependentFormatData>
    {
        /// <summary>
        /// Interned so every use shares one instance; it serves as the initial black point
        /// compensation.
        /// </summary>
        public static readonly PdfName DefaultName = PdfName.Intern("Default");

        /// <summary>
        /// Shared starting point: the rendering intent is the name of RelativeColorimetric, blend
        /// mode Normal, soft mask None, no flags marked, and sealed on creation.
        /// </summary>
        public static readonly PdfDeviceIndependentFormatData Initial = new()
        {
            renderingIntent = PdfEnum.GetName(PdfColorRenderingIntentType.RelativeColorimetric),
            blendMode = PdfName.Intern("Normal"),
            softMask = PdfName.Intern("None"),
            alphaSource = false,
            blackPointCompensation = DefaultName,
            entries = Entries.None,
            IsSealed = true,
        };

        [Flags]
        internal enum Entries
        {
            None = 0,
            RenderingIntent = 1 << 0,
            BlendMode = 1 << 1,
            SoftMask = 1 << 2,
            AlphaSource = 1 << 3,
            BlackPointCompensation = 1 << 4,
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName? renderingIntent;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfName? blackPointCompensation;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? blendMode;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? softMask;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool alphaSource;

        /// <summary>
        /// Bit set of explicitly assigned settings; it takes part in equality and hashing.
        /// </summary>
        private Entries entries;

        private PdfDeviceIndependentFormatData()
        {
        }

        protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.DeviceIndependent;

        public PdfName? RenderingIntent
        {
            get => this.renderingIntent;
            set
            {
                this.Set(ref this.renderingIntent, value);
                this.entries |= Entries.RenderingIntent;
            }
        }

        public PdfBasicObject? BlendMode
        {
            get => this.blendMode;
            set
            {
                this.Set(ref this.blendMode, value);
                this.entries |= Entries.BlendMode;
            }
        }

        public PdfBasicObject? SoftMask
        {
            get => this.softMask;
            set
            {
                this.Set(ref this.softMask, value);
                this.entries |= Entries.SoftMask;
            }
        }

        public bool AlphaSource
        {
            get => this.alphaSource;
            set
            {
                this.Set(ref this.alphaSource, value);
                this.entries |= Entries.AlphaSource;
            }
        }

        public PdfName? BlackPointCompensation
        {
            get => this.blackPointCompensation;
            set
            {
                this.Set(ref this.blackPointCompensation, value);
                this.entries |= Entries.BlackPointCompensation;
            }
        }

        /// <summary>
        /// True when any bit of the mask is set; IsNotSet below requires every bit to be clear.
        /// </summary>
        public bool IsSet(Entries entry) => (this.entries & entry) != 0;

        public bool IsNotSet(Entries entry) => (this.entries & entry) == 0;

        /// <summary>
        /// Marks settings as assigned without changing their values.
        /// </summary>
        public void Set(Entries entry) => this.Set(ref this.entries, this.entries | entry);

        /// <summary>
        /// Each field is compared with its own Equals on this instance's value, and the flag sets
        /// must match exactly.
        /// </summary>
        protected override bool EqualsData(PdfDeviceIndependentFormatData other) => this.alphaSource == other.alphaSource &&
            this.entries == other.entries &&
            this.renderingIntent.Equals(other.renderingIntent) && this.blackPointCompensation.Equals(other.blackPointCompensation) &&
            this.blendMode.Equals(other.blendMode) && this.softMask.Equals(other.softMask);

        /// <summary>
        /// Hashes the same fields equality compares, so equal objects get equal codes.
        /// </summary>
        protected override void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(this.renderingIntent.GetHashCode());
            hashCode.Add(this.blendMode.GetHashCode());
            hashCode.Add(this.softMask.GetHashCode());
            hashCode.Add(this.alphaSource.GetHashCode());
            hashCode.Add(this.blackPointCompensation.GetHashCode());
            hashCode.Add(this.entries.GetHashCode());
        }

        /// <summary>
        /// Only the two object-valued settings can hold containers; the rendering intent and black
        /// point compensation names are kept as they are.
        /// </summary>
        protected override void CloneDeepMembers(PdfCloneContext? context)
        {
            if (context is not null)
            {
                CloneField(ref this.blendMode, context);
                CloneField(ref this.softMask, context);
            }
        }
    }
}
