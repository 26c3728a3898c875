/*
 * Wraps a PDF border array of the form [RadiusX, RadiusY, Width, optional dash array] with typed
 * properties that read and write its items directly. The static constructor registers a factory so
 * existing arrays can get an attached `PdfBorder`, and the constructor links the array back to the
 * wrapper.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations {
    sealed class PdfBorder : PdfObject {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo NumberItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 0x188, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly PdfArrayItemInfo DashArrayItemInfo = new PdfArrayItemInfo(PdfValueTypes.Array | PdfValueTypes.Null, 0x188, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfArray array;

        /// <summary>
        /// Builds the default border [0 0 1]: no corner radius, width 1, and no dash array, which
        /// `IsDefault` reports as true.
        /// </summary>
        internal static PdfBorder Create() {
            PdfArray array = PdfArray.Create(3);
            array.Add(PdfInteger.Zero);
            array.Add(PdfInteger.Zero);
            array.Add(PdfInteger.One);
            return new PdfBorder(array);
        }

        static PdfBorder() {
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray<PdfBorder>(array => new PdfBorder(array)));
        }

        PdfBorder(PdfArray array) {
            this.array = array; 
            // The back-reference makes later lookups of this array return this same wrapper.
            this.array.AttachedObject = this;
        }

        internal override PdfBasicCollection Source {
            get { return this.array; }
        }

        public double RadiusX {
            get { return array.GetValue<PdfNumber>(0, NumberItemInfo).Value; }
            set { array[0, NumberItemInfo] = PdfNumber.Create(value); }
        }

        public double RadiusY {
            get { return array.GetValue<PdfNumber>(1, NumberItemInfo).Value; }
            set { array[1, NumberItemInfo] = PdfNumber.Create(value); }
        }

        public double Width {
            get { return array.GetValue<PdfNumber>(2, NumberItemInfo).Value; }
            set { array[2, NumberItemInfo] = PdfNumber.Create(value); }
        }

        public PdfLineDashPattern DashPattern {
            get { return PdfLineDashPattern.FromArray(array.GetValue<PdfArray>(3, DashArrayItemInfo), 0); }
            // A solid pattern is stored as null at index 3 rather than as an explicit array.
            set { array[3, DashArrayItemInfo] = (value != PdfLineDashPatterns.Solid) ? value.ToArray() : null; }
        }

        /// <summary>
        /// Compares against the values `Create` writes; any nonzero radius, width other than 1, or
        /// dash pattern makes it false.
        /// </summary>
        public bool IsDefault {
            get { return this.RadiusX == 0d && this.RadiusY == 0d && this.Width == 1d && this.DashPattern == PdfLineDashPatterns.Solid; }
        }   
    }
}
