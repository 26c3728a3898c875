/*
 * Stores the device-dependent settings as a value object, plus a bit set recording which settings
 * were assigned explicitly. Each setter writes its field through the base Set helper and then adds
 * its flag, so a setting stays marked even when it is assigned a value equal to the initial one.
 * Equality and hash codes cover every field and the flag set, comparing doubles through
 * PdfDoubleComparer and treating a NaN smoothness as equal only to another NaN. Cloning copies the
 * whole object and, when a clone context is given, translates the four object-valued settings that
 * are containers.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed class PdfDeviceDependentFormatData : PdfFormatData<PdfDeviceDependentFormatData>
    {
        /// <summary>
        /// Shared starting point: flatness 1, smoothness NaN, no object values and no flags marked.
        /// Assigning IsSealed seals it, so its hash code is computed once here.
        /// </summary>
        public static readonly PdfDeviceDependentFormatData Initial = new()
        {
            overprintFill = false,
            overprintStroke = false,
            overprintMode = 0,
            blackGeneration = null,
            undercolorRemoval = null,
            transfer = null,
            halftone = null,
            halftoneOrigin = null,
            flatness = 1,
            smoothness = Double.NaN,
            entries = Entries.None,
            IsSealed = true,
        };

        /// <summary>
        /// One bit per setting; a mask of several bits can be passed to IsSet, IsNotSet or Set at
        /// once.
        /// </summary>
        [Flags]
        internal enum Entries
        {
            None = 0,
            OverprintFill = 1 << 0,
            OverprintStroke = 1 << 1,
            OverprintMode = 1 << 2,
            BlackGeneration = 1 << 3,
            UndercolorRemoval = 1 << 4,
            Transfer = 1 << 5,
            Halftone = 1 << 6,
            HalftoneOrigin = 1 << 7,
            Flatness = 1 << 8,
            Smoothness = 1 << 9,
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool overprintFill;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool overprintStroke;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int overprintMode;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? blackGeneration;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? undercolorRemoval;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? transfer;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject? halftone;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfPoint? halftoneOrigin;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double flatness;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double smoothness;

        /// <summary>
        /// Bit set of explicitly assigned settings; it takes part in equality and hashing, so two
        /// objects with equal values but different flags are not equal.
        /// </summary>
        private Entries entries;

        /// <summary>
        /// Private, so instances are created only inside this class, here by the Initial
        /// initializer, or by the base Clone through a memberwise copy.
        /// </summary>
        private PdfDeviceDependentFormatData()
        {
        }

        /// <summary>
        /// Tells the base EqualsRendering which format group this data belongs to.
        /// </summary>
        protected override PdfContentFormatTypes FormatTypes => PdfContentFormatTypes.DeviceDependent;

        public bool OverprintFill
        {
            get => this.overprintFill;
            // The flag is added after the write whether or not the value changed; the setters
            // below follow the same pattern.
            set
            {
                this.Set(ref this.overprintFill, value);
                this.entries |= Entries.OverprintFill;
            }
        }

        public bool OverprintStroke
        {
            get => this.overprintStroke;
            set
            {
                this.Set(ref this.overprintStroke, value);
                this.entries |= Entries.OverprintStroke;
            }
        }

        public int OverprintMode
        {
            get => this.overprintMode;
            set
            {
                this.Set(ref this.overprintMode, value);
                this.entries |= Entries.OverprintMode;
            }
        }

        public PdfBasicObject? BlackGeneration
        {
            get => this.blackGeneration;
            set
            {
                this.Set(ref this.blackGeneration, value);
                this.entries |= Entries.BlackGeneration;
            }
        }

        public PdfBasicObject? UndercolorRemoval
        {
            get => this.undercolorRemoval;
            set
            {
                this.Set(ref this.undercolorRemoval, value);
                this.entries |= Entries.UndercolorRemoval;
            }
        }

        public PdfBasicObject? Transfer
        {
            get => this.transfer;
            set
            {
                this.Set(ref this.transfer, value);
                this.entries |= Entries.Transfer;
            }
        }

        public PdfBasicObject? Halftone
        {
            get => this.halftone;
            set
            {
                this.Set(ref this.halftone, value);
                this.entries |= Entries.Halftone;
            }
        }

        public PdfPoint? HalftoneOrigin
        {
            get => this.halftoneOrigin;
            set
            {
                this.Set(ref this.halftoneOrigin, value);
                this.entries |= Entries.HalftoneOrigin;
            }
        }

        public double Flatness
        {
            get => this.flatness;
            set
            {
                this.Set(ref this.flatness, value);
                this.entries |= Entries.Flatness;
            }
        }

        public double Smoothness
        {
            get => this.smoothness;
            set
            {
                this.Set(ref this.smoothness, value);
                this.entries |= Entries.Smoothness;
            }
        }

        /// <summary>
        /// True when any bit of the mask is set: with OverprintFill | OverprintStroke it is true if
        /// only one of them was assigned.
        /// </summary>
        public bool IsSet(Entries entry) => (this.entries & entry) != 0;

        /// <summary>
        /// True only when every bit of the mask is clear, so it is not simply the reverse of IsSet
        /// for a mask of several bits.
        /// </summary>
        public bool IsNotSet(Entries entry) => (this.entries & entry) == 0;

        /// <summary>
        /// Marks settings as assigned without touching their values.
        /// </summary>
        public void Set(Entries entry) => this.Set(ref this.entries, this.entries | entry);

        /// <summary>
        /// Doubles are compared through PdfDoubleComparer; smoothness gets a separate NaN test so
        /// the initial NaN equals another NaN, and object values use Object.Equals so two nulls
        /// count as equal.
        /// </summary>
        protected override bool EqualsData(PdfDeviceDependentFormatData other) =>
            this.overprintFill == other.overprintFill && this.overprintStroke == other.overprintStroke &&
            this.overprintMode == other.overprintMode && this.entries == other.entries &&
            PdfDoubleComparer.Default.Equals(this.flatness, other.flatness) &&
            (Double.IsNaN(this.smoothness) ? Double.IsNaN(other.smoothness) : PdfDoubleComparer.Default.Equals(this.smoothness, other.smoothness)) &&
            this.halftoneOrigin == other.halftoneOrigin && Object.Equals(this.blackGeneration, other.blackGeneration) &&
            Object.Equals(this.undercolorRemoval, other.undercolorRemoval) && Object.Equals(this.transfer, other.transfer) &&
            Object.Equals(this.halftone, other.halftone);

        /// <summary>
        /// Every field equality inspects is hashed; null objects and a NaN smoothness contribute 0,
        /// matching the equality above so equal objects get equal codes.
        /// </summary>
        protected override void AddHashCodes(ref HashCode hashCode)
        {
            hashCode.Add(this.overprintFill.GetHashCode());
            hashCode.Add(this.overprintStroke.GetHashCode());
            hashCode.Add(this.overprintMode.GetHashCode());
            hashCode.Add(this.blackGeneration?.GetHashCode() ?? 0);
            hashCode.Add(this.undercolorRemoval?.GetHashCode() ?? 0);
            hashCode.Add(this.transfer?.GetHashCode() ?? 0);
            hashCode.Add(this.halftone?.GetHashCode() ?? 0);
            hashCode.Add(this.halftoneOrigin?.GetHashCode() ?? 0);
            hashCode.Add(PdfDoubleComparer.Default.GetHashCode(this.flatness));
            hashCode.Add(Double.IsNaN(this.smoothness) ? 0 : PdfDoubleComparer.Default.GetHashCode(this.smoothness));
            hashCode.Add(this.entries.GetHashCode());
        }

        /// <summary>
        /// Without a context the object-valued settings stay shared with the source; booleans,
        /// numbers and the origin were already copied by the memberwise clone.
        /// </summary>
        protected override void CloneDeepMembers(PdfCloneContext? context)
        {
            if (context is not null)
            {
                CloneField(ref this.blackGeneration, context);
                CloneField(ref this.undercolorRemoval, context);
                CloneField(ref this.transfer, context);
                CloneField(ref this.halftone, context);
            }
        }
    }
}
