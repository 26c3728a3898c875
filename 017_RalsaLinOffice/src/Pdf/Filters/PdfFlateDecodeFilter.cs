using System.IO;
using RalsaLin.Office.Compression;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Pdf.Filters
{
    /// <summary>
    /// Deflate filter whose decode parameters are read and written through the LZW filter's entry
    /// definitions, so both filters share the Predictor, Colors, BitsPerComponent and Columns keys.
    /// </summary>
    internal sealed class PdfFlateDecodeFilter : PdfFilter
    {
        /// <summary>
        /// Indicates the filter type of the filter instance.
        /// </summary>
        public override PdfFilterType FilterType
        {
            get
            {
                return PdfFilterType.FlateDecode;
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="PdfFlateDecodeFilter"/> class with the specified parent.
        /// </summary>
        /// <param name="parent">The parent object for the newly created filter instance.</param>
        /// <param name="index">The zero-based index of the newly created filter instance.</param>
        internal PdfFlateDecodeFilter(PdfFilterCollection parent, int index)
            : base(parent, index)
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [SuppressMessage("Microsoft.Design", "CA1044:PropertiesShouldNotBeWriteOnly", Justification = "Internally used property.")]
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Conform to PDF DOM instead of .NET Framework types.")]
        private PdfInteger PredictorInteger
        {
            get
            {
                return DecodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.PredictorEntryInfo);
            }
            set
            {
                // A null value skips both checks, because a lifted comparison with null is false;
                // null means remove the predictor.
                if (value?.Value < 1)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));
                // An explicit 1 is stored as absence, so the dictionary never carries the default
                // value.
                if (value?.Value == 1)
                    value = null;

                var decodeParms = GetEditableDecodeParms();

                decodeParms[PdfLZWDecodeFilter.PredictorEntryInfo] = value;
                // Without a predictor the row parameters have no meaning, so they are removed
                // together with it; a later predictor starts from their defaults.
                if (value == null)
                {
                    decodeParms[PdfLZWDecodeFilter.ColorsEntryInfo] = null;
                    decodeParms[PdfLZWDecodeFilter.BitsPerComponentEntryInfo] = null;
                    decodeParms[PdfLZWDecodeFilter.ColumnsEntryInfo] = null;
                }
            }
        }
        /// <summary>
        /// Gets or sets a predictor number used by this filter.
        /// </summary>
        /// <remarks>A value of 1 implies no predictor. A value of 2 or greater indicates a predictor.</remarks>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="value"/> is less than 1.</para>
        /// </exception>
        [SuppressMessage("Microsoft.Design", "CA1044:PropertiesShouldNotBeWriteOnly", Justification = "Internally used property.")]
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Conform to PDF DOM instead of .NET Framework types.")]
        public int Predictor
        {
            get
            {
                // A missing entry reads as 1, which means no predictor.
                return this.PredictorInteger?.Value ?? 1;
            }
            set
            {
                // Goes through PredictorInteger, so values below 1 still throw and setting 1 also
                // clears the row parameters.
                this.PredictorInteger = value == 1 ? null : PdfInteger.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets a predictor function used by this filter.
        /// </summary>
        /// <remarks>
        /// <para>Setting <see cref="PdfPredictorFunction.None"/> removes the predictor and its color, bits per component and column parameters.</para>
        /// </remarks>
        [SuppressMessage("Microsoft.Design", "CA1044:PropertiesShouldNotBeWriteOnly", Justification = "Internally used property.")]
        public PdfPredictorFunction PredictorFunction
        {
            get
            {
                var predictor = this.PredictorInteger;
                if (predictor == null)
                    return PdfPredictorFunction.None;
                // An integer that maps to no enum member yields the enum's default value rather
                // than throwing.
                return PdfEnum.GetEnum<PdfPredictorFunction>(predictor).GetValueOrDefault();
            }
            set
            {
                this.PredictorInteger = value == PdfPredictorFunction.None ? null : PdfEnum.GetInteger(value);
            }
        }

        /// <summary>
        /// Gets or sets the number of color components used by this filter.
        /// </summary>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="value"/> is less than 1.</para>
        /// </exception>
        /// <exception cref="InvalidOperationException">
        /// <para>The <see cref="Predictor"/> property is less than 2.</para>
        /// </exception>
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Conform to PDF DOM instead of .NET Framework types.")]
        public int Colors
        {
            get
            {
                return DecodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.ColorsEntryInfo)?.Value ?? 1;
            }
            set
            {
                if (value < 1)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));
                // Row parameters are only stored while a predictor is set, because clearing the
                // predictor would drop them anyway.
                if (this.Predictor <= 1)
                    throw new InvalidOperationException("Predictor is not greater than 1.");

                var decodeParms = GetEditableDecodeParms();
                // 1 is the default and is stored as absence; for example, RGB data would set 3.
                decodeParms[PdfLZWDecodeFilter.ColorsEntryInfo] = value == 1 ? null : PdfInteger.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets the number of bits used to represent each color component by this filter.
        /// </summary>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="value"/> is not one of the following values: 1, 2, 4, 8, or 16.</para>
        /// </exception>
        /// <exception cref="InvalidOperationException">
        /// <para>The <see cref="Predictor"/> property is less than 2.</para>
        /// </exception>
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Conform to PDF DOM instead of .NET Framework types.")]
        public int BitsPerComponent
        {
            get
            {
                return DecodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.BitsPerComponentEntryInfo)?.Value ?? 8;
            }
            set
            {
                if (Array.IndexOf(PdfLZWDecodeFilter.ValidBitsPerComponent, value) < 0)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentMustBeOneOfTheFollowing(PdfLZWDecodeFilter.ValidBitsPerComponent));
                if (this.Predictor <= 1)
                    throw new InvalidOperationException("Predictor is not greater than 1.");

                var decodeParms = GetEditableDecodeParms();
                // 8 is the default and is stored as absence.
                decodeParms[PdfLZWDecodeFilter.BitsPerComponentEntryInfo] = value == 8 ? null : PdfInteger.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets the number of columns used by this filter.
        /// </summary>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="value"/> is less than 1.</para>
        /// </exception>
        /// <exception cref="InvalidOperationException">
        /// <para>The <see cref="Predictor"/> property is less than 2.</para>
        /// </exception>
        [SuppressMessage("Microsoft.Naming", "CA1720:IdentifiersShouldNotContainTypeNames", MessageId = "int", Justification = "Conform to PDF DOM instead of .NET Framework types.")]
        public int Columns
        {
            get
            {
                return DecodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.ColumnsEntryInfo)?.Value ?? 1;
            }
            set
            {
                if (value < 1)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ArgumentLessThan(1));
                if (this.Predictor <= 1)
                    throw new InvalidOperationException("Predictor is not greater than 1.");

                var decodeParms = GetEditableDecodeParms();
                // For example, with 100 columns, 3 colors and 8 bits per component, a predictor
                // row is 300 bytes.
                decodeParms[PdfLZWDecodeFilter.ColumnsEntryInfo] = value == 1 ? null : PdfInteger.Create(value);
            }
        }

        /// <summary>
        /// Creates a <see cref="Stream"/> instance based on the specified filter mode and parent <see cref="PdfObject"/>.
        /// </summary>
        /// <param name="mode">A value from the <see cref="PdfStreamDataMode"/> enumeration specifying the mode under which the filter operates.</param>
        /// <param name="baseStream">The <see cref="Stream"/> on which filter is being opened.</param>
        /// <param name="parentStream">The <see cref="PdfObject"/> that is the parent of the filter.</param>
        /// <returns>The <see cref="Stream"/> instance.</returns>
        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            // The predictor is read once, so both branches below see the same value.
            var predictorFunction = this.PredictorFunction;
            switch (mode)
            {
                case PdfStreamDataMode.Read:
                    // The input may carry a zlib header or be raw deflate, and both are accepted;
                    // the buffer sits under the predictor stream so that it reads through the
                    // buffer rather than straight from the inflater.
                    var zLibStream = new BufferedStream(ZLibReadOnlyStream.CreateZLibOrDeflate(baseStream, false));
                    switch (predictorFunction)
                    {
                        case PdfPredictorFunction.None:
                            return zLibStream;
                        case PdfPredictorFunction.TIFF2:
                            // Of the predictor functions, only TIFF2 is handled by the TIFF
                            // stream; every other non-None value goes to the PNG stream.
                            return new TiffPredictorReadOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, zLibStream, false);
                        default:
                            // On read, PNG rows carry their own per-row filter type byte, so no
                            // type is passed here.
                            return new PngFilterReadOnlyStream(this.Colors, this.BitsPerComponent, this.Columns, zLibStream, false);
                    }
                case PdfStreamDataMode.Write:
                    switch (predictorFunction)
                    {
                        case PdfPredictorFunction.None:
                            // The header values are fixed, so every written stream gets the same
                            // zlib header.
                            return new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), baseStream, false);
                        case PdfPredictorFunction.TIFF2:
                            return new TiffPredictorWriteOnlyStream(this.Colors, this.BitsPerComponent, this.Columns,
                                new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), baseStream, false), false);
                        default:
                            // On write, the PNG filter type is the predictor number minus 10; for
                            // example, a predictor of 12 gives PNG type 2.
                            return new PngFilterWriteOnlyStream((PngFilterType)((int)predictorFunction - 10), this.Colors, this.BitsPerComponent, this.Columns,
                                new ZLibWriteOnlyStream(new ZLibHeader(8, 7, false, 2, 0u), baseStream, false), false);
                    }
                default:
                    // Any other mode opens nothing, and the caller receives null.
                    return null;
            }
        }
        /// <summary>
        /// Determines if the filter can open a <see cref="Stream"/> for the specified filter mode and parent <see cref="PdfObject"/>.
        /// </summary>
        /// <param name="mode">A value from the <see cref="PdfStreamDataMode"/> enumeration specifying the mode under which the stream is being opened.</param>
        /// <returns>A value indicating whether the filter can open a <see cref="Stream"/>.</returns>
        internal override bool CanOpen(PdfStreamDataMode mode)
        {
            // The mode is not checked here; the filter reports that it can open a stream with or
            // without a predictor.
            return true;
        }

        /// <inheritdoc/>
        internal override bool OptimizeDecodeParms()
        {
            // Values are only read from this snapshot, and any edits go into a separate dictionary
            // obtained on demand.
            var decodeParms = DecodeParms;

            // If there's no decode parameter dictionary then there's nothing to optimize.
            if (decodeParms == null || decodeParms.Count == 0)
                return true;

            // Stays null unless some entry needs removing, so a dictionary with no default values
            // is left untouched.
            PdfDictionary optimizedDecodeParms = null;
            // Each entry that explicitly holds its default value is removed; the defaults match
            // the property getters.
            if (decodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.PredictorEntryInfo)?.Value == 1)
                GetEditableDecodeParms(ref optimizedDecodeParms)[PdfLZWDecodeFilter.PredictorEntryInfo] = null;
            if (decodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.ColorsEntryInfo)?.Value == 1)
                GetEditableDecodeParms(ref optimizedDecodeParms)[PdfLZWDecodeFilter.ColorsEntryInfo] = null;
            if (decodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.BitsPerComponentEntryInfo)?.Value == 8)
                GetEditableDecodeParms(ref optimizedDecodeParms)[PdfLZWDecodeFilter.BitsPerComponentEntryInfo] = null;
            if (decodeParms.GetValue<PdfInteger>(PdfLZWDecodeFilter.ColumnsEntryInfo)?.Value == 1)
                GetEditableDecodeParms(ref optimizedDecodeParms)[PdfLZWDecodeFilter.ColumnsEntryInfo] = null;

            // Runs after the entries are stripped, so the base can act on a dictionary that may
            // now be empty.
            return base.OptimizeDecodeParms();
        }
    }
}
