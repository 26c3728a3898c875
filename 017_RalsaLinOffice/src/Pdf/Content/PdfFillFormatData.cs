/*
 * Stores the fill settings: a color space, a color value within it, an alpha and a bit set of
 * explicitly assigned settings. Space and value share a single Color flag, so assigning either one
 * or the combined Color marks the color as set. Equality requires the very same color space
 * instance, an equal value, an alpha equal under PdfDoubleComparer and identical flags. Cloning
 * with a context passes space and value together to PdfColor.Clone.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content.Colors;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfFillFormatData : PdfFormatData<PdfFillFormatData>
    {
        /// <summary>
        /// Shared starting point: the device gray space with its own initial value, fully opaque
        /// alpha 1, no flags marked, sealed on creation.
        /// </summary>
        public static readonly PdfFillFormatData Initial = new()
        {
            colorSpace = PdfDeviceGrayColorSpace.Instance,
            colorValue = PdfDeviceGrayColorSpace.Instance.InitialValue,
            alpha = 1,
            entries = Entries.None,
            IsSealed = true,
        };

        [Flags]
        internal enum Entries
        {
            None = 0,
            /// <summary>
            /// Shared by ColorSpace, ColorValue and Color, so the flag cannot tell which part was
            /// assigned.
            /// </summary>
            Color = 1 << 0,
            Alpha = 1 << 1,
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorSpace colorSpace;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfColorValue colorValue;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double alpha;

        private Entries entries;

        private PdfFillFormatData()
        {
        }

        protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.Fill;

        public PdfColorSpace ColorSpace
        {
            get => this.colorSpace;
            set
            {
                this.Set(ref this.colorSpace, value);
                this.entries |= Entries.Color;
            }
        }

        public PdfColorValue ColorValue
        {
            get => this.colorValue;
            set
            {
                this.Set(ref this.colorValue, value);
                this.entries |= Entries.Color;
            }
        }

        public double Alpha
        {
            get => this.alpha;
            set
            {
                this.Set(ref this.alpha, value);
                this.entries |= Entries.Alpha;
            }
        }

        /// <summary>
        /// Builds a fresh PdfColor from the two fields on each read; the setter writes both fields
        /// and marks one Color flag.
        /// </summary>
        public PdfColor Color
        {
            get => new(this.colorSpace, this.colorValue);
            set
            {
                this.Set(ref this.colorSpace, value.Space);
                this.colorValue = value.Value;
                this.entries |= Entries.Color;
            }
        }

        /// <summary>
        /// True if the value reports itself as initial or equals the current space's initial value,
        /// for example the initial value of device gray.
        /// </summary>
        public bool IsColorValueInitial => this.colorValue.IsInitial || this.colorValue.Equals(this.colorSpace.InitialValue);

        public bool IsSet(Entries entry) => (this.entries & entry) != 0;

        public bool IsNotSet(Entries entry) => (this.entries & entry) == 0;

        public void Set(Entries entry) => this.Set(ref this.entries, this.entries | entry);

        /// <summary>
        /// The color space is compared by reference, so two distinct but equivalent space objects
        /// make the data unequal.
        /// </summary>
        protected override bool EqualsData(PdfFillFormatData other) => this.entries == other.entries &&
            ReferenceEquals(this.colorSpace, other.colorSpace) && PdfDoubleComparer.Default.Equals(this.alpha, other.alpha) && this.colorValue.Equals(other.colorValue);

        protected override void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(this.colorSpace.GetHashCode());
            this.colorValue.AddHashCodes(ref hashCode);
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this.alpha));
            hashCode.Add(this.entries.GetHashCode());
        }

        /// <summary>
        /// Space and value are cloned as a pair so the value stays consistent with the translated
        /// space; without a context both stay shared with the source.
        /// </summary>
        protected override void CloneDeepMembers(PdfCloneContext? context)
        {
            if (context is not null)
            {
                PdfColor.Clone(ref this.colorSpace, ref this.colorValue, context);
            }
        }
    }
}
