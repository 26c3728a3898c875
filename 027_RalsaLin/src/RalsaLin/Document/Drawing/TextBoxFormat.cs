using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Document.Drawing
{
    /// <summary>
    /// Represents the formatting information applied to the text box.
    /// </summary>
    public sealed class TextBoxFormat
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly Padding DefaultInternalMargin = new Padding(0.25, 0.13, LengthUnit.Centimeter);

        /// <summary>
        /// Every new text box starts with the default internal margin and wrapping on, so
        /// IsDefaultInternalMargin is true until a caller changes the margin.
        /// </summary>
        internal TextBoxFormat()
        {
            InternalMargin = DefaultInternalMargin;
            WrapText = true;
        }

        /// <summary>
        /// Gets or sets the internal margin values within a text box.
        /// </summary> 
        public Padding InternalMargin { get; set; }

        /// <summary>
        /// Gets or sets a value that specifies how the text is vertically aligned within a text box.
        /// </summary> 
        public VerticalAlignment VerticalAlignment { get; set; }

        /// <summary>
        /// Gets or sets a value that specifies whether the text is wrapped within a text box.
        /// </summary> 
        public bool WrapText { get; set; }

        /// <summary>
        /// Gets or sets the word-processing application behavior for autofitting text to a text box.
        /// </summary> 
        public TextAutoFit AutoFit { get; set; }
        /// <summary>
        /// Null means no explicit value is stored. The public getter then derives one from AutoFit,
        /// and null is also what keeps a reset (NaN) distinguishable from an explicit value.
        /// </summary>
        internal double? AutoFitShrinkTextFontScaleInternal { get; set; }
        internal double? AutoFitShrinkTextLineSpaceReductionInternal { get; set; }

        /// <summary>
        /// Gets or sets the scale factor applicable to font size when the shrink text when too long autofit mode is applied.
        /// Min: 0.0, Max: 1.0.
        /// Specifying NaN resets to default value.
        /// </summary> 
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public double AutoFitShrinkTextFontScale
        {
            // An explicit value always wins. Otherwise the result is NaN unless AutoFit is
            // ShrinkTextOnOverflow, where the implied default is 1.0 (no scaling).
            get
            {
                if (AutoFitShrinkTextFontScaleInternal != null)
                {
                    return AutoFitShrinkTextFontScaleInternal.Value;
                }

                if (AutoFit != TextAutoFit.ShrinkTextOnOverflow)
                {
                    return double.NaN;
                }

                return 1.0;
            }

            // NaN always clears the stored value, whatever AutoFit is. A real number is accepted
            // only while AutoFit is ShrinkTextOnOverflow and the number is within 0.0 to 1.0
            // inclusive. For example, 0.5 is stored, while 1.2 throws ArgumentOutOfRangeException.
            set
            {
                double? newAutoFitShrinkTextFontScaleInternal;

                if (double.IsNaN(value))
                {
                    newAutoFitShrinkTextFontScaleInternal = null;
                }
                else if (AutoFit != TextAutoFit.ShrinkTextOnOverflow)
                {
                    throw new InvalidOperationException(Messages.InvalidTwoPropertyRelation("AutoFitShrinkTextFontScale", "AutoFit", TextAutoFit.ShrinkTextOnOverflow));
                }
                else if (value < 0.0 || value > 1.0)
                {
                    throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 1));
                }
                else
                {
                    newAutoFitShrinkTextFontScaleInternal = value;
                }

                AutoFitShrinkTextFontScaleInternal = newAutoFitShrinkTextFontScaleInternal;
            }
        }

        /// <summary>
        /// Gets or sets the scale factor applicable to line spaces when the shrink text when too long autofit mode is applied.
        /// Min: 0.0, Max: 1.0.
        /// Specifying NaN resets to default value.
        /// </summary> 
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public double AutoFitShrinkTextLineSpaceReduction
        {
            // This works the same way as the font scale, except that the implied default under
            // ShrinkTextOnOverflow is 0.0 (no reduction).
            get
            {
                if (AutoFitShrinkTextLineSpaceReductionInternal != null)
                {
                    return AutoFitShrinkTextLineSpaceReductionInternal.Value;
                }

                if (AutoFit != TextAutoFit.ShrinkTextOnOverflow)
                {
                    return double.NaN;
                }

                return 0.0;
            }

            // NaN always clears the stored value. Any other value needs AutoFit to be
            // ShrinkTextOnOverflow and must lie within 0.0 to 1.0 inclusive.
            set
            {
                double? newAutoFitShrinkTextLineSpaceReductionInternal;

                if (double.IsNaN(value))
                {
                    newAutoFitShrinkTextLineSpaceReductionInternal = null;
                }
                else if (AutoFit != TextAutoFit.ShrinkTextOnOverflow)
                {
                    throw new InvalidOperationException(Messages.InvalidTwoPropertyRelation("AutoFitShrinkTextLineSpaceReduction", "AutoFit", TextAutoFit.ShrinkTextOnOverflow));
                }
                else if (value < 0.0 || value > 1.0)
                {
                    throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, 1));
                }
                else
                {
                    newAutoFitShrinkTextLineSpaceReductionInternal = value;
                }

                AutoFitShrinkTextLineSpaceReductionInternal = newAutoFitShrinkTextLineSpaceReductionInternal;
            }
        }

        /// <summary>
        /// Gets or sets a value that specifies how a text box displays text that is vertically oriented.
        /// </summary> 
        public TextDirection TextDirection { get; set; }

        /// <summary>
        /// Gets or sets a value that specifies that this text box has not been rotated 180 
        /// degrees and vertically flipped from its original orientation.
        /// </summary> 
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool DoNotRotateText { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal object Tag { get; set; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool FitTextHeight { get; set; }

        /// <summary>
        /// This compares with == against the shared default instance, so the result depends on how
        /// Padding defines equality.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsDefaultInternalMargin => InternalMargin == DefaultInternalMargin;

        /// <summary>
        /// The two shrink values are copied through their internal backing properties, so the stored
        /// state is kept exactly and the public setters' AutoFit check does not apply.
        /// </summary>
        internal TextBoxFormat Clone()
        {
            return new TextBoxFormat
            {
                InternalMargin = InternalMargin,
                WrapText = WrapText,
                TextDirection = TextDirection,
                VerticalAlignment = VerticalAlignment,
                AutoFit = AutoFit,
                AutoFitShrinkTextFontScaleInternal = AutoFitShrinkTextFontScaleInternal,
                AutoFitShrinkTextLineSpaceReductionInternal = AutoFitShrinkTextLineSpaceReductionInternal,
                DoNotRotateText = DoNotRotateText,
                Tag = Tag
            };
        }

        /// <summary>
        /// Returns a string representation of the current object.
        /// </summary> 
        public override string ToString()
        {
            return string.Format(
                CultureInfo.InvariantCulture,
                "InternalMargin = {{{0}}}, Wrap = {1}, TextDirection = {2}, VerticalAlignment = {3}",
                InternalMargin,
                WrapText,
                TextDirection,
                VerticalAlignment);
        }
    }
}
