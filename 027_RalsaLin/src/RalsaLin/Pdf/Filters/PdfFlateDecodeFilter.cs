/*
 * Implements the Flate (zlib/deflate) stream filter together with its optional predictor
 * parameters, which are kept in the filter's DecodeParms dictionary. The Predictor,
 * PredictorFunction, Colors, BitsPerComponent and Columns properties all read and write that
 * dictionary and store nothing for default values. The last three may only be set once a predictor
 * above 1 is in place. Open builds a decompress-then-unpredict chain for reading, or a
 * predict-then-compress chain for writing, and picks TIFF or PNG prediction from
 * PredictorFunction. OptimizeDecodeParms strips entries that merely restate defaults before
 * handing off to the base class.
 */
using System;
using System.Diagnostics;
using System.IO;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
    /// <summary>
    /// The entry descriptors for the predictor parameters come from PdfLZWDecodeFilter, so both
    /// filters read and write the same DecodeParms keys.
    /// </summary>
    internal sealed class PdfFlateDecodeFilter :
        PdfFilter
    {
        public override PdfFilterType FilterType
        {
            get
            {
                return PdfFilterType.FlateDecode;
            }
        }


        internal PdfFlateDecodeFilter(PdfFilterCollection parent, int index) :
            base(parent, index)
        { }


        /// <summary>
        /// This is the raw Predictor entry that backs both Predictor and PredictorFunction; when
        /// the entry is missing, they read it as 1 and None respectively.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfInteger PredictorInteger
        {
            get
            {
                return PdfValueExtensions.GetValue<PdfInteger>(this.DecodeParms, PdfLZWDecodeFilter.PredictorEntryInfo);
            }
            set
            {
                if (value?.Value < 1)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));

                // Because 1 is the default, it is stored as a missing entry rather than written
                // out.
                if (value?.Value == 1)
                    value = null;

                var decodeParms = this.GetEditableDecodeParms();
                decodeParms[PdfLZWDecodeFilter.PredictorEntryInfo] = value;
                // Without a predictor, Colors, BitsPerComponent and Columns do nothing, so they
                // are removed too; setting Predictor back to 1 therefore throws their values away.
                if (value == null)
                {
                    decodeParms[PdfLZWDecodeFilter.ColorsEntryInfo] = null;
                    decodeParms[PdfLZWDecodeFilter.BitsPerComponentEntryInfo] = null;
                    decodeParms[PdfLZWDecodeFilter.ColumnsEntryInfo] = null;
                }
            }
        }
        /// <summary>
        /// Gets or sets the predictor function.
        /// </summary>
        /// <exception cref="ArgumentOutOfRangeException">
        /// value is &lt; 1.
        /// </exception>
        public int Predictor
        {
            get
            {
                return this.PredictorInteger?.Value ?? 1;
            }
            set
            {
                this.PredictorInteger = (value == 1) ? null : PdfInteger.Create(value);
            }
        }
        public PdfPredictorFunction PredictorFunction
        {
            get
            {
                var predictorInteger = this.PredictorInteger;
                // If the integer matches no PdfPredictorFunction member, GetValueOrDefault returns
                // the enum's default value.
                return (predictorInteger == null) ? PdfPredictorFunction.None : PdfEnum.GetEnum<PdfPredictorFunction>(predictorInteger).GetValueOrDefault();
            }
            set
            {
                this.PredictorInteger = (value == PdfPredictorFunction.None) ? null : PdfEnum.GetInteger(value);
            }
        }
        public int Colors
        {
            get
            {
                return PdfValueExtensions.GetValue<PdfInteger>(this.DecodeParms, PdfLZWDecodeFilter.ColorsEntryInfo)?.Value ?? 1;
            }
            set
            {
                if (value < 1)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));

                // These parameters only apply to predictors above 1, so Predictor must be set
                // first; for example, setting Colors to 3 while Predictor is 1 throws.
                if (this.Predictor <= 1)
                    throw new InvalidOperationException("Predictor is not greater than 1.");

                // Storing null for 1 keeps default values out of the dictionary, and the getter's
                // fallback of 1 reads the same value back.
                this.GetEditableDecodeParms()[PdfLZWDecodeFilter.ColorsEntryInfo] = value == 1 ? null : PdfInteger.Create(value);
            }
        }
        public int BitsPerComponent
        {
            get
            {
                // A missing entry reads as 8, which is the same value the setter leaves out.
                return PdfValueExtensions.GetValue<PdfInteger>(this.DecodeParms, PdfLZWDecodeFilter.BitsPerComponentEntryInfo)?.Value ?? 8;
            }
            set
            {
                // Only the values listed in PdfLZWDecodeFilter.ValidBitsPerComponent are accepted.
                if (Array.IndexOf(PdfLZWDecodeFilter.ValidBitsPerComponent, value) < 0)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentMustBeOneOfTheFollowing((object)PdfLZWDecodeFilter.ValidBitsPerComponent));

                if (this.Predictor <= 1)
                    throw new InvalidOperationException("Predictor is not greater than 1.");

                this.GetEditableDecodeParms()[PdfLZWDecodeFilter.BitsPerComponentEntryInfo] = value == 8 ? null : PdfInteger.Create(value);
            }
        }
        public int Columns
        {
            get
            {
                return PdfValueExtensions.GetValue<PdfInteger>(this.DecodeParms, PdfLZWDecodeFilter.ColumnsEntryInfo)?.Value ?? 1;
            }
            set
            {
                if (value < 1)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));

                if (this.Predictor <= 1)
                    throw new InvalidOperationException("Predictor is not greater than 1.");

                this.GetEditableDecodeParms()[PdfLZWDecodeFilter.ColumnsEntryInfo] = value == 1 ? null : PdfInteger.Create(value);
            }
        }


        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            var predictorFunction = this.PredictorFunction;
            switch (mode)
            {
                case PdfStreamDataMode.Read:
                    {
                        // On the read path, the base stream is inflated and buffered first, and
                        // any predictor is then undone on the inflated bytes.
                        var result = new BufferedStream(Compression.ZLibReadOnlyStream.CreateZLibOrDeflate(baseStream, false));
                        switch (predictorFunction)
                        {
                            case PdfPredictorFunction.None:
                                return result;
                            case PdfPredictorFunction.TIFF2:
                                return new Compression.TiffPredictorReadOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, result, false);
                            // When reading, every predictor value other than None and TIFF2 is
                            // treated as PNG prediction, and no particular PNG filter type is
                            // passed in.
                            default:
                                return new Compression.PngFilterReadOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, result, false);
                        }
                    }
                case PdfStreamDataMode.Write:
                    {
                        // On the write path, prediction runs first and its output goes into the
                        // zlib compressor that writes to the base stream, which is the reverse of
                        // the read order.
                        var zlibHeader = new Compression.ZLibHeader(8, 7, false, 2, 0u);
                        switch (predictorFunction)
                        {
                            case PdfPredictorFunction.None:
                                return new Compression.ZLibWriteOnlyStream(zlibHeader, baseStream, false);
                            case PdfPredictorFunction.TIFF2:
                                return new Compression.TiffPredictorWriteOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, new Compression.ZLibWriteOnlyStream(zlibHeader, baseStream, false), false);
                            default:
                                // The PNG filter type is the distance of predictorFunction from
                                // PNGNone in the enum's underlying byte values.
                                return new Compression.PngFilterWriteOnlyStream((Compression.PngFilterType)((byte)predictorFunction - (byte)PdfPredictorFunction.PNGNone), this.Colors, this.BitsPerComponent, this.Columns, new Compression.ZLibWriteOnlyStream(zlibHeader, baseStream, false), false);
                        }
                    }
                // Any mode other than Read or Write gives no stream.
                default:
                    return null;
            }
        }
        internal override bool CanOpen(PdfStreamDataMode mode)
        {
            return true;
        }


        /// <summary>
        /// Removes the DecodeParms entries whose values equal the defaults (Predictor 1, Colors 1,
        /// BitsPerComponent 8, Columns 1), then defers to the base implementation.
        /// </summary>
        internal override bool OptimizeDecodeParms()
        {
            var decodeParms = this.DecodeParms;
            // A missing or empty dictionary has nothing to remove, so true is returned without
            // calling the base.
            if (decodeParms == null || decodeParms.Count == 0)
                return true;

            // This variable is passed by ref to each of the four removals, so all of them edit the
            // dictionary held here.
            PdfDictionary newDecodeParms = null;
            if (PdfValueExtensions.GetValue<PdfInteger>(decodeParms, PdfLZWDecodeFilter.PredictorEntryInfo)?.Value == 1)
                this.GetEditableDecodeParms(ref newDecodeParms)[PdfLZWDecodeFilter.PredictorEntryInfo] = null;
            if (PdfValueExtensions.GetValue<PdfInteger>(decodeParms, PdfLZWDecodeFilter.ColorsEntryInfo)?.Value == 1)
                this.GetEditableDecodeParms(ref newDecodeParms)[PdfLZWDecodeFilter.ColorsEntryInfo] = null;
            if (PdfValueExtensions.GetValue<PdfInteger>(decodeParms, PdfLZWDecodeFilter.BitsPerComponentEntryInfo)?.Value == 8)
                this.GetEditableDecodeParms(ref newDecodeParms)[PdfLZWDecodeFilter.BitsPerComponentEntryInfo] = null;
            if (PdfValueExtensions.GetValue<PdfInteger>(decodeParms, PdfLZWDecodeFilter.ColumnsEntryInfo)?.Value == 1)
                this.GetEditableDecodeParms(ref newDecodeParms)[PdfLZWDecodeFilter.ColumnsEntryInfo] = null;

            return base.OptimizeDecodeParms();
        }
    }
}
