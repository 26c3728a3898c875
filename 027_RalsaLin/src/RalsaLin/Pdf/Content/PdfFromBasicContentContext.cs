/*
 * Adapts raw content operators, one method per operator name, onto a higher-level
 * IPdfContentContext. Each handler checks or repairs its operands, looks up named fonts, colour
 * spaces, patterns, shadings, XObjects, graphics states and mark properties in the
 * PdfContentResources it was given, and then calls the matching context method. Every problem that
 * is not repaired goes to the private InvalidOperation helper. That helper either reports it to
 * the context, after which the handler skips the operation, or throws, depending on the
 * PdfInvalidContentOperationAction chosen at construction. Stream-level members such as LineInfo,
 * the events, comments and Dispose forward to the wrapped context, which this object disposes at
 * most once.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;
using static RalsaLin.Pdf.Content.PdfContentOperationInfoHelper;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Provides <see cref="IPdfContent"/> context based on operations represented by raw <see cref="PdfBasicContentOperation"/>.
    /// </summary>
    /// <remarks>Operation handlers of <see cref="IPdfBasicContentContext"/> are used to invoke corresponding operations of <see cref="IPdfContent"/> context.</remarks>
    internal sealed class PdfFromBasicContentContext : IPdfBasicContentContext
    {
        /// <summary>
        /// Receiver of every translated operation; each handler that is not skipped ends in exactly
        /// one call on it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentContext context;
        /// <summary>
        /// Lookup tables for named resources; each lookup returns null plus a message when a name
        /// cannot be resolved, and that message becomes the error text.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfContentResources resources;
        /// <summary>
        /// Drives every repair decision. TryCorrect lets handlers clamp or zero bad numbers and
        /// continue. ReportInvalid makes InvalidOperation forward the problem and return so the
        /// handler can drop the operation. Any other value makes InvalidOperation throw.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfInvalidContentOperationAction invalidOperationAction;

        /// <summary>
        /// Set by the first Dispose call so later calls do not dispose the wrapped context again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isDisposed = false;

        /// <summary>
        /// Initializes <see cref="PdfFromBasicContentContext"/>.
        /// </summary>
        /// <param name="context">Context used to invoke operations.</param>
        /// <param name="resources">Resources used in operations.</param>
        /// <param name="invalidOperationAction">Action to take when invalid operation is encountered.</param>
        internal PdfFromBasicContentContext(
            IPdfContentContext context,
            PdfContentResources resources,
            PdfInvalidContentOperationAction invalidOperationAction)
        {
            // The arguments are stored as given with no null checks, so a null context or
            // resources only fails later, at the first operation that uses it.
            this.context = context;
            this.resources = resources;
            this.invalidOperationAction = invalidOperationAction;
        }

        #region general graphics

        #region graphics state

        #region line width

        /// <summary>
        /// Line width must not be negative; under TryCorrect a width of -2 becomes 0, otherwise the
        /// operation is reported at operand 0 and the context's line width stays unchanged.
        /// </summary>
        public void w(double lineWidth)
        {
            if (lineWidth < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    lineWidth = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.w,
                        Messages.OperandLessThan(0, 0),
                        0,
                        PdfNumber.Create(lineWidth));

                    // Under ReportInvalid, InvalidOperation returns normally, so this return is
                    // what keeps the rejected value away from the context.
                    return;
                }
            }

            context.SetLineWidth(lineWidth);
        }

        #endregion

        #region line cap

        /// <summary>
        /// Only cap styles 0 to 2 can be cast to PdfLineCap below. TryCorrect clamps out-of-range
        /// values, so 5 becomes 2 and -1 becomes 0.
        /// </summary>
        public void J(int lineCap)
        {
            if (lineCap < 0 || lineCap > 2)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    lineCap = Math.Min(Math.Max(lineCap, 0), 2);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.J,
                        Messages.OperandOutOfRange(0, 0, 2),
                        0,
                        PdfInteger.Create(lineCap));

                    return;
                }
            }

            context.SetLineCap((PdfLineCap)lineCap);
        }

        #endregion

        #region line join

        /// <summary>
        /// Same 0 to 2 rule as J, applied to PdfLineJoin; for example, 3 is clamped to 2 under
        /// TryCorrect.
        /// </summary>
        public void j(int lineJoin)
        {
            if (lineJoin < 0 || lineJoin > 2)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    lineJoin = Math.Min(Math.Max(lineJoin, 0), 2);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.j,
                        Messages.OperandOutOfRange(0, 0, 2),
                        0,
                        PdfInteger.Create(lineJoin));

                    return;
                }
            }

            context.SetLineJoin((PdfLineJoin)lineJoin);
        }

        #endregion

        #region miter limit

        /// <summary>
        /// The miter limit must be at least 1; under TryCorrect a value such as 0.5 is raised to 1
        /// rather than rejected.
        /// </summary>
        public void M(double miterLimit)
        {
            if (miterLimit < 1)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    miterLimit = 1;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.M,
                        Messages.OperandLessThan(0, 1),
                        0,
                        PdfNumber.Create(miterLimit));

                    return;
                }
            }

            context.SetLineMiterLimit(miterLimit);
        }

        #endregion

        #region dash pattern

        /// <summary>
        /// Builds a dash pattern from the array in three checks. Every item must be a number, and a
        /// wrong type is never repaired. Negative items become 0 under TryCorrect. A non-empty
        /// pattern whose items are all zero is replaced by an empty pattern, meaning a solid line.
        /// The phase is then checked: negative becomes 0, and a positive phase with an empty
        /// pattern becomes 0. Example under TryCorrect: [3 -1] with phase -2 gives pattern [3 0]
        /// and phase 0.
        /// </summary>
        public void d(PdfArray dashArray, double dashPhase)
        {
            // An empty array maps to the shared empty array instead of a new zero-length one.
            double[] pattern = (dashArray.Count > 0) ? new double[dashArray.Count] : Empty<double>.Array;
            double sum = 0;

            for (int i = 0; i < dashArray.Count; i++)
            {
                PdfBasicObject item = dashArray[i];

                if (item.ObjectType != PdfBasicObjectType.Number)
                {
                    // A wrong item type has no TryCorrect branch, so under TryCorrect this call
                    // throws.
                    InvalidOperation(PdfContentOperator.d,
                        Messages.OperandArrayItemInvalidType(0, i, item.ObjectType.ToPdfString(), PdfBasicObjectType.Number.ToPdfString()),
                        0,
                        dashArray, PdfNumber.Create(dashPhase));

                    return;
                }

                double dash = ((PdfNumber)item).Value;

                if (dash < 0)
                {
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                    {
                        dash = 0;
                    }
                    else
                    {
                        InvalidOperation(PdfContentOperator.d,
                            Messages.OperandArrayItemLessThan(0, i, 0),
                            0,
                            dashArray, PdfNumber.Create(dashPhase));

                        return;
                    }
                }

                pattern[i] = dash;
                // The running sum only serves the all-zero test below; after corrections it counts
                // negatives as 0, so [0 -4] sums to 0.
                sum += dash;
            }

            // Example: [0 0] sums to 0. Under TryCorrect the dashes are dropped, and the phase
            // check below then forces any positive phase to 0 because the pattern is now empty.
            if (pattern.Length > 0 && sum == 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    pattern = Empty<double>.Array;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d,
                        Messages.OperandArrayItemsAllEqualTo(0, 0),
                        0,
                        dashArray, PdfNumber.Create(dashPhase));

                    return;
                }
            }

            // The phase errors name operand index 1, the second operand, while the array is still
            // sent as the first operand.
            if (dashPhase < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    dashPhase = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d,
                        Messages.OperandLessThan(1, 0),
                        1,
                        dashArray, PdfNumber.Create(dashPhase));

                    return;
                }
            }
            else if (dashPhase > 0 && pattern.Length == 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    dashPhase = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d,
                        Messages.OperandIsNot(1, 0),
                        1,
                        dashArray, PdfNumber.Create(dashPhase));

                    return;
                }
            }

            context.SetLineDashPattern(new PdfLineDashPattern(pattern, dashPhase));
        }

        #endregion

        #region rendering intent

        /// <summary>
        /// The intent name is wrapped without validation; whatever the name is,
        /// PdfColorRenderingIntent is responsible for it.
        /// </summary>
        public void ri(PdfName intent)
        {
            context.SetColorRenderingIntent(new PdfColorRenderingIntent(intent));
        }

        #endregion

        #region flatness tolerance

        /// <summary>
        /// Flatness is accepted from 0 to 100; TryCorrect clamps, so 150 becomes 100 and -3 becomes
        /// 0.
        /// </summary>
        public void i(double flatness)
        {
            if (flatness < 0 || flatness > 100)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    flatness = Math.Min(Math.Max(flatness, 0), 100);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.i,
                        Messages.OperandOutOfRange(0, 0, 100),
                        0,
                        PdfNumber.Create(flatness));

                    return;
                }
            }

            context.SetLineFlatness(flatness);
        }

        #endregion

        #endregion

        #region graphics state operations

        #region apply extended graphics state parameters

        /// <summary>
        /// A missing graphics state dictionary is never repaired; under TryCorrect the lookup
        /// failure throws instead of being skipped.
        /// </summary>
        public void gs(PdfName dictName)
        {
            string message;
            PdfGraphicsState state = resources.GraphicsStates.Get(dictName, 0, out message);

            if (state == null)
            {
                InvalidOperation(PdfContentOperator.gs, message, 0, dictName);
                return;
            }

            context.SetGraphicsState(state);
        }

        #endregion

        #region save graphics state

        /// <summary>
        /// Save and restore are passed through with no nesting count here, so an unbalanced Q
        /// reaches the context as is.
        /// </summary>
        public void q()
        {
            context.SaveGraphicsState();
        }

        #endregion

        #region restore graphics state

        public void Q()
        {
            context.RestoreGraphicsState();
        }

        #endregion

        #region concat transform

        /// <summary>
        /// The six matrix values are forwarded in operand order with no check for a degenerate
        /// matrix.
        /// </summary>
        public void cm(double a, double b, double c, double d, double e, double f)
        {
            context.ConcatTransform(a, b, c, d, e, f);
        }

        #endregion

        #endregion

        #region path construction

        #region begin subpath

        /// <summary>
        /// Path construction operators only package coordinate pairs into PdfPoint values. Nothing
        /// here checks that a subpath was begun before l, c, v, y or h.
        /// </summary>
        public void m(double x, double y)
        {
            context.BeginSubpath(new PdfPoint(x, y));
        }

        #endregion

        #region append line

        public void l(double x, double y)
        {
            context.AppendLine(new PdfPoint(x, y));
        }

        #endregion

        #region append cubic bezier (full)

        public void c(double x1, double y1, double x2, double y2, double x3, double y3)
        {
            context.AppendBezier(new PdfPoint(x1, y1), new PdfPoint(x2, y2), new PdfPoint(x3, y3));
        }

        #endregion

        #region append cubic bezier (initial point is replicated)

        /// <summary>
        /// Receives only the second control point and the end point; AppendBezier1 gets no first
        /// control point from this operator.
        /// </summary>
        public void v(double x2, double y2, double x3, double y3)
        {
            context.AppendBezier1(new PdfPoint(x2, y2), new PdfPoint(x3, y3));
        }

        #endregion

        #region append cubic bezier (final point is replicated)

        /// <summary>
        /// Receives the first control point and the end point; the second control point is not
        /// passed to AppendBezier2.
        /// </summary>
        public void y(double x1, double y1, double x3, double y3)
        {
            context.AppendBezier2(new PdfPoint(x1, y1), new PdfPoint(x3, y3));
        }

        #endregion

        #region close subpath

        public void h()
        {
            context.CloseSubpath();
        }

        #endregion

        #region append rectangle

        /// <summary>
        /// Width and height are passed unchecked, so negative sizes reach the context unchanged.
        /// </summary>
        public void re(double x, double y, double width, double height)
        {
            context.AppendRectangle(new PdfPoint(x, y), width, height);
        }

        #endregion

        #region path terminate operator

        #region stroke path

        /// <summary>
        /// Path-painting operators carry no operands and map one to one onto context calls; the
        /// starred method names stand for the operators written with an asterisk.
        /// </summary>
        public void S()
        {
            context.StrokePath();
        }

        #endregion

        #region close and stroke path

        public void s()
        {
            context.CloseStrokePath();
        }

        #endregion

        #region fill path using nonzero winding number rule

        public void f()
        {
            context.FillPath();
        }

        #endregion

        #region fill path using nonzero winding number rule (obsolete)

        public void F()
        {
            context.FillPathObsolete();
        }

        #endregion

        #region fill path using even-odd rule

        public void f_star() // f*
        {
            context.FillPathEvenOdd();
        }

        #endregion

        #region fill and stroke path using nonzero winding number rule

        public void B()
        {
            context.FillStrokePath();
        }

        #endregion

        #region fill and stroke path using even-odd rule

        public void B_star() // B*
        {
            context.FillStrokePathEvenOdd();
        }

        #endregion

        #region close, fill, and stroke path using nonzero winding number rule

        public void b()
        {
            context.CloseFillStrokePath();
        }

        #endregion

        #region close, fill, and stroke path using even-odd rule

        public void b_star() // b*
        {
            context.CloseFillStrokePathEvenOdd();
        }

        #endregion

        #region end path without filling or stroking

        public void n()
        {
            context.EndPath();
        }

        #endregion

        #region clip path via nonzero winding number rule

        /// <summary>
        /// Clipping operators take no operands and are forwarded directly, with no check of the
        /// path state.
        /// </summary>
        public void W()
        {
            context.IntersectClippingPath();
        }

        #endregion

        #region clip path via even-odd rule

        public void W_star() // W*
        {
            context.IntersectClippingPathEvenOdd();
        }

        #endregion

        #endregion

        #endregion

        #endregion

        #region text objects

        #region text object

        #region begin text

        /// <summary>
        /// BT and ET are forwarded without a nesting check, so text operators outside a BT/ET pair
        /// still reach the context.
        /// </summary>
        public void BT()
        {
            context.BeginText();
        }

        #endregion

        #region end text

        public void ET()
        {
            context.EndText();
        }

        #endregion

        #endregion

        #region text state

        #region setting character spacing

        /// <summary>
        /// Text state values such as character spacing, word spacing, scaling, leading and rise
        /// accept any number, including negatives, and go to the context unchanged.
        /// </summary>
        public void Tc(double charSpace)
        {
            context.SetTextCharacterSpacing(charSpace);
        }

        #endregion

        #region setting word spacing

        public void Tw(double wordSpace)
        {
            context.SetTextWordSpacing(wordSpace);
        }

        #endregion

        #region setting horizontal scaling

        public void Tz(double scale)
        {
            context.SetTextHorizontalScaling(scale);
        }

        #endregion

        #region setting leading

        public void TL(double leading)
        {
            context.SetTextLeading(leading);
        }

        #endregion

        #region setting font and size

        /// <summary>
        /// Resolves the font through the resources first. If that fails under TryCorrect and the
        /// name parses as a standard font, a non-subset standard font is requested from the owning
        /// document by its enum name. The fallback is skipped when the resources have no document.
        /// When both routes fail, the original lookup message is reported with the name and size as
        /// operands.
        /// </summary>
        public void Tf(PdfName font, double size)
        {
            string fontRequestMessage;
            PdfBasicFont textFont = resources.Fonts.Get(font, 0, out fontRequestMessage);

            if (textFont == null)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    // Unknown here means the name matches no standard font, and then the fallback
                    // is not attempted.
                    PdfStandardFontName standardFontName = new PdfFontName(font).Standard;
                    if (standardFontName != PdfStandardFontName.Unknown)
                        textFont = (resources.Document != null) ? resources.Document.GetNotSubsetStandardFont(PdfEnum.GetName(standardFontName).ToString()) : null;
                }

                if (textFont == null)
                {
                    InvalidOperation(PdfContentOperator.Tf, fontRequestMessage, 0, font, PdfNumber.Create(size));

                    return;
                }
            }

            // The size is passed unchecked, so zero or negative sizes reach the context.
            context.SetTextFont(textFont, size);
        }

        #endregion

        #region setting rendering mode

        /// <summary>
        /// Rendering modes run from 0 to 7 before the cast to PdfRenderingMode; TryCorrect clamps,
        /// so 9 becomes 7.
        /// </summary>
        public void Tr(int render)
        {
            if (render < 0 || render > 7)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    render = Math.Min(Math.Max(render, 0), 7);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.Tr,
                        Messages.OperandOutOfRange(0, 0, 7),
                        0,
                        PdfInteger.Create(render));

                    return;
                }
            }

            context.SetTextRenderingMode((PdfRenderingMode)render);
        }

        #endregion

        #region setting rise

        public void Ts(double rise)
        {
            context.SetTextRise(rise);
        }

        #endregion

        #endregion

        #region text operator

        #region moving text position

        /// <summary>
        /// Td moves to a new line by the given offset. TD calls a separate context method whose
        /// name shows it also sets leading, and T* calls the same method as Td with no offset.
        /// </summary>
        public void Td(double tx, double ty)
        {
            context.BeginTextLine(new PdfPoint(tx, ty));
        }

        #endregion

        #region moving text position and setting leading

        public void TD(double tx, double ty)
        {
            context.BeginTextLineSetLeading(new PdfPoint(tx, ty));
        }

        #endregion

        #region setting text transformation matrix

        public void Tm(double a, double b, double c, double d, double e, double f)
        {
            context.SetTextTransform(a, b, c, d, e, f);
        }

        #endregion

        #region moving to next line

        public void T_star()
        {
            context.BeginTextLine();
        }

        #endregion

        #region showing text

        /// <summary>
        /// Text strings are wrapped in PdfEncodedContentString and not decoded here, so the active
        /// font at the context decides how the bytes are read.
        /// </summary>
        public void Tj(PdfString @string)
        {
            context.ShowText(new PdfEncodedContentString(@string));
        }

        #endregion

        #region moving to next line and showing text

        public void _apos(PdfString @string) // '
        {
            context.ShowTextLine(new PdfEncodedContentString(@string));
        }

        #endregion

        #region moving to next line and showing text

        /// <summary>
        /// The quote operator carries word spacing and character spacing ahead of the string; they
        /// are forwarded in that order to a ShowTextLine overload.
        /// </summary>
        public void _quot(double aw, double ac, PdfString @string) // "
        {
            context.ShowTextLine(aw, ac, new PdfEncodedContentString(@string));
        }

        #endregion

        #region showing text with individual glyph positioning

        /// <summary>
        /// Each element must be a number or a string; the first element of any other type is
        /// reported with its index, for example index 2 for [(A) -50 /N]. There is no TryCorrect
        /// repair, so under TryCorrect this path throws.
        /// </summary>
        public void TJ(PdfArray array)
        {
            #region validation

            for (int i = 0; i < array.Count; i++)
            {
                switch (array[i].ObjectType)
                {
                    case PdfBasicObjectType.Number:
                    case PdfBasicObjectType.String:
                        break;
                    default:
                        InvalidOperation(PdfContentOperator.TJ,
                            Messages.OperandArrayItemInvalidType(0, i, array[i].ObjectType.ToPdfString(), (PdfValueTypes.Number | PdfValueTypes.String).ToPdfString()),
                            0,
                            array);

                        return;
                }
            }

            #endregion

            // After validation the whole array, numbers included, is wrapped as one encoded string
            // so the context receives glyph strings and adjustments together.
            context.ShowKernedText(new PdfEncodedContentString(array));
        }

        #endregion

        #endregion

        #region type 3 fonts

        #region type 3 glyph width

        /// <summary>
        /// Glyph width must have a non-negative horizontal part and a zero vertical part. Under
        /// TryCorrect, d0 -5 3 becomes the width (0, 0).
        /// </summary>
        public void d0(double wx, double wy)
        {
            if (wx < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    wx = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d0,
                        Messages.OperandLessThan(0, 0),
                        0,
                        PdfNumber.Create(wx), PdfNumber.Create(wy));

                    return;
                }
            }

            if (wy != 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    wy = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d0,
                        Messages.OperandIsNot(1, 0),
                        1,
                        PdfNumber.Create(wx), PdfNumber.Create(wy));

                    return;
                }
            }

            context.SetGlyphWidth(new PdfPoint(wx, wy));
        }

        #endregion

        #region type 3 glyph width and bounding box

        /// <summary>
        /// Checks run in a fixed order: horizontal width, then vertical width, then the bounding
        /// box corners. TryCorrect fixes each in turn, so several faults in one operator are all
        /// repaired. Otherwise the first fault found is reported and the rest go unchecked.
        /// </summary>
        public void d1(double wx, double wy, double llx, double lly, double urx, double ury)
        {
            if (wx < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    wx = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1,
                        Messages.OperandLessThan(0, 0),
                        0,
                        PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly), PdfNumber.Create(urx), PdfNumber.Create(ury));

                    return;
                }
            }

            if (wy != 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    wy = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1,
                        Messages.OperandIsNot(1, 0),
                        1,
                        PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly), PdfNumber.Create(urx), PdfNumber.Create(ury));

                    return;
                }
            }

            // An inverted box is collapsed rather than swapped. With llx 10 and urx 4, llx becomes
            // 4, so the box width becomes 0.
            if (llx > urx)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    llx = urx;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1,
                        Messages.OperandLessThan(4, llx),
                        2,
                        PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly), PdfNumber.Create(urx), PdfNumber.Create(ury));

                    return;
                }
            }

            // Same collapse on the vertical axis: lly is moved down to ury, and ury itself is
            // kept.
            if (lly > ury)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryCorrect)
                {
                    lly = ury;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1,
                        Messages.OperandLessThan(5, lly),
                        3,
                        PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly), PdfNumber.Create(urx), PdfNumber.Create(ury));

                    return;
                }
            }

            context.SetGlyphWidth(new PdfPoint(wx, wy), new PdfPoint(llx, lly), new PdfPoint(urx, ury));
        }

        #endregion

        #endregion

        #endregion

        #region color

        #region color space Operator

        #region setting stroking colour space

        /// <summary>
        /// CS and cs share the lookup and differ only in which context method receives the colour
        /// space. A name that cannot be resolved is never repaired, so under TryCorrect it throws.
        /// </summary>
        public void CS(PdfName name)
        {
            string message;
            PdfColorSpace colourSpace = resources.ColorSpaces.Get(name, 0, out message);

            if (colourSpace == null)
            {
                InvalidOperation(PdfContentOperator.CS, message, 0, name);
                return;
            }

            context.SetLineColorSpace(colourSpace);
        }

        #endregion

        #region setting nonstroking colour space

        public void cs(PdfName name)
        {
            string message;
            PdfColorSpace colourSpace = resources.ColorSpaces.Get(name, 0, out message);

            if (colourSpace == null)
            {
                InvalidOperation(PdfContentOperator.cs, message, 0, name);
                return;
            }

            context.SetFillColorSpace(colourSpace);
        }

        #endregion

        #endregion

        #region colour Operataor

        #region setting stroking colour

        /// <summary>
        /// Colorants are forwarded without a count or range check; fitting them to the current
        /// colour space is left to the context.
        /// </summary>
        public void SC(System.Collections.Generic.IList<double> c)
        {
            context.SetLineColor(c);
        }

        #endregion

        #region setting stroking colour/pattern

        /// <summary>
        /// The name is optional. When it is null only the colorants are set and no pattern lookup
        /// happens. When it is given and cannot be resolved, the error points at the operand after
        /// the last colorant; for example, three colorants give index 3. The operand list is
        /// rebuilt from the colorants and the name for the report.
        /// </summary>
        public void SCN(System.Collections.Generic.IList<double> c, PdfName name)
        {
            PdfPattern pattern = null;

            if (name != null)
            {
                string message;
                pattern = resources.Patterns.Get(name, 0, out message);

                if (pattern == null)
                {
                    InvalidOperation(PdfContentOperator.SCN, message, (c != null) ? c.Count : 0, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                    return;
                }
            }

            context.SetLineColor(c, pattern);
        }

        #endregion

        #region setting nonstroking colour

        public void sc(System.Collections.Generic.IList<double> c)
        {
            context.SetFillColor(c);
        }

        #endregion

        #region setting nonstroking colour/pattern

        /// <summary>
        /// Non-stroking twin of SCN, with the same null-name, lookup and operand-index rules.
        /// </summary>
        public void scn(System.Collections.Generic.IList<double> c, PdfName name)
        {
            PdfPattern pattern = null;

            if (name != null)
            {
                string message;
                pattern = resources.Patterns.Get(name, 0, out message);

                if (pattern == null)
                {
                    InvalidOperation(PdfContentOperator.scn, message, (c != null) ? c.Count : 0, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                    return;
                }
            }

            context.SetFillColor(c, pattern);
        }

        #endregion

        #region common colour component validation

        /// <summary>
        /// Clamps a colour component into 0..1 in place; for example, 1.3 becomes 1 and -0.2
        /// becomes 0. It returns true whatever the input and whatever invalidOperationAction is set
        /// to.
        /// </summary>
        private bool TryGetColorValue(ref double value)
        {
            if (value < 0 || value > 1)
                value = Math.Min(Math.Max(value, 0), 1);

            return true;
        }

        #endregion

        #region setting stroking colour space to device gray, component value supplied

        /// <summary>
        /// The gray level is clamped by TryGetColorValue and then set as the stroking colour.
        /// </summary>
        public void G(double gray)
        {
            if (TryGetColorValue(ref gray))
                context.SetLineColor(gray);
            else
                InvalidOperation(PdfContentOperator.G, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(gray));
        }

        #endregion

        #region setting nonstroking colour space to device gray, component value supplied

        /// <summary>
        /// The non-stroking counterpart of G, with the same clamping of the gray level.
        /// </summary>
        public void g(double gray)
        {
            if (TryGetColorValue(ref gray))
                context.SetFillColor(gray);
            else
                InvalidOperation(PdfContentOperator.g, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(gray));
        }

        #endregion

        #region setting stroking colour space to device rgb, component values are supplied

        /// <summary>
        /// Each component is clamped on its own, so (1.2, -0.1, 0.5) reaches the context as (1, 0,
        /// 0.5).
        /// </summary>
        public void RG(double r, double g, double b)
        {
            if (!TryGetColorValue(ref r))
            {
                InvalidOperation(PdfContentOperator.RG, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref g))
            {
                InvalidOperation(PdfContentOperator.RG, Messages.OperandOutOfRange(1, 0, 1), 1, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref b))
            {
                InvalidOperation(PdfContentOperator.RG, Messages.OperandOutOfRange(2, 0, 1), 2, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            context.SetLineColor(r, g, b);
        }

        #endregion

        #region setting nonstroking colour space to device rgb, component values are supplied

        /// <summary>
        /// Same per-component clamping as RG, applied to the fill colour.
        /// </summary>
        public void rg(double r, double g, double b)
        {
            if (!TryGetColorValue(ref r))
            {
                InvalidOperation(PdfContentOperator.rg, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref g))
            {
                InvalidOperation(PdfContentOperator.rg, Messages.OperandOutOfRange(1, 0, 1), 1, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref b))
            {
                InvalidOperation(PdfContentOperator.rg, Messages.OperandOutOfRange(2, 0, 1), 2, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            context.SetFillColor(r, g, b);
        }

        #endregion

        #region setting stroking colour space to device cmyk, component values are supplied

        /// <summary>
        /// Cyan, magenta, yellow and black are clamped one after another; for example, (0.5, 2, 0,
        /// 0) becomes (0.5, 1, 0, 0).
        /// </summary>
        public void K(double c, double m, double y, double k)
        {
            if (!TryGetColorValue(ref c))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref m))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(1, 0, 1), 1, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref y))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(2, 0, 1), 2, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref k))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(3, 0, 1), 3, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            context.SetLineColor(c, m, y, k);
        }

        #endregion

        #region setting nonstroking colour space to device cmyk, component values are supplied

        /// <summary>
        /// The parameter k shadows the method name inside the body, so every k here is the black
        /// component.
        /// </summary>
        public void k(double c, double m, double y, double k)
        {
            if (!TryGetColorValue(ref c))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref m))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(1, 0, 1), 1, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref y))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(2, 0, 1), 2, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref k))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(3, 0, 1), 3, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            context.SetFillColor(c, m, y, k);
        }

        #endregion

        #endregion

        #region shading operator

        /// <summary>
        /// The shading is looked up by name and painted directly; a name that cannot be resolved is
        /// reported at operand 0.
        /// </summary>
        public void sh(PdfName name)
        {
            string message;
            PdfShading shading = resources.Shadings.Get(name, 0, out message);

            if (shading == null)
            {
                InvalidOperation(PdfContentOperator.sh, message, 0, name);
                return;
            }

            context.Paint(shading);
        }

        #endregion

        #endregion

        #region XObjects

        #region inline images

        #region paint directly

        /// <summary>
        /// Takes an inline image stream, already parsed, with its dictionary. The image object
        /// attached to that dictionary is reused or created, and only a colour space given as a
        /// name is resolved through the resources. Array colour spaces and images with no colour
        /// space entry are painted as they are.
        /// </summary>
        public void InlineImage(PdfStream inlineImageStream)
        {
            PdfImage inlineImage = inlineImageStream.Dictionary.GetOrCreateAttachedObject<PdfImage>();

            // Resolving colour space.
            PdfBasicObject untypedColorSpace;
            if (inlineImage.dictionary.TryGetValue(PdfImage.ColorSpaceEntryInfo.Key, out untypedColorSpace))
            {
                if (untypedColorSpace.ObjectType == PdfBasicObjectType.Name)
                {
                    PdfName colorSpaceName = (PdfName)untypedColorSpace;
                    string message;
                    PdfColorSpace colorSpace = resources.ColorSpaces.Get(colorSpaceName, 0, out message);

                    if (colorSpace == null)
                    {
                        // An inline image that cannot be resolved is reported under the BI
                        // operator with the whole stream as its single operand.
                        InvalidOperation(PdfContentOperator.BI, message, 0, inlineImageStream);
                        return;
                    }

                    // When the named entry is a resource alias rather than the colour space's own
                    // name or array, the resolved colour space replaces it, so later readers of
                    // the dictionary see the real definition.
                    if (!colorSpaceName.Equals(colorSpace.NameOrArray))
                    {
                        // The assignment happens inside the scope returned by
                        // SetTemporaryTransparent, which is disposed as soon as the colour space
                        // is set.
                        using (inlineImage.dictionary.SetTemporaryTransparent())
                        {
                            inlineImage.ColorSpace = colorSpace;
                        }
                    }
                }
            }

            context.PaintInline(inlineImage);
        }

        #endregion

        #endregion

        #region external objects

        #region paint

        /// <summary>
        /// The external object is looked up by name and handed to the context's Paint overload for
        /// external objects.
        /// </summary>
        public void Do(PdfName name)
        {
            string message;
            PdfExternalObject externalObject = resources.ExternalObjects.Get(name, 0, out message);

            if (externalObject == null)
            {
                InvalidOperation(PdfContentOperator.Do, message, 0, name);
                return;
            }

            context.Paint(externalObject);
        }

        #endregion

        #endregion

        #endregion

        #region marked content

        #region marked content point

        #region mark

        /// <summary>
        /// Tags are wrapped as PdfContentMarkTag without validation; MP and BMC take no properties.
        /// </summary>
        public void MP(PdfName tag)
        {
            context.MarkContentPoint(new PdfContentMarkTag(tag));
        }

        #endregion

        #region mark with dictionary

        /// <summary>
        /// Properties may arrive as an inline dictionary or as a name; the Both filter accepts
        /// either form. A failed lookup is reported at operand 1, the properties, with the tag
        /// included in the operand list.
        /// </summary>
        public void DP(PdfName tag, PdfBasicObject properties)
        {
            string message;
            PdfContentMarkProperties markProperties = resources.ContentMarkProperties.Get(properties, PdfContentMarkPropertiesTypeFilter.Both, out message);

            if (markProperties == null)
            {
                InvalidOperation(PdfContentOperator.DP, message, 1, tag, properties);
                return;
            }

            context.MarkContentPoint(new PdfContentMarkTag(tag), markProperties);
        }

        #endregion

        #endregion

        #region marked-content sequence

        #region begin marked content sequence

        public void BMC(PdfName tag)
        {
            context.BeginMarkedContent(new PdfContentMarkTag(tag));
        }

        #endregion

        #region begin marked content sequence with property list

        /// <summary>
        /// Same properties resolution as DP, but it opens a marked-content sequence instead of
        /// marking a single point.
        /// </summary>
        public void BDC(PdfName tag, PdfBasicObject properties)
        {
            string message;
            PdfContentMarkProperties markProperties = resources.ContentMarkProperties.Get(properties, PdfContentMarkPropertiesTypeFilter.Both, out message);

            if (markProperties == null)
            {
                InvalidOperation(PdfContentOperator.BDC, message, 1, tag, properties);
                return;
            }

            context.BeginMarkedContent(new PdfContentMarkTag(tag), markProperties);
        }

        #endregion

        #region end marked content sequence

        /// <summary>
        /// EMC is forwarded without pairing it with an earlier BMC or BDC here.
        /// </summary>
        public void EMC()
        {
            context.EndMarkedContent();
        }

        #endregion

        #endregion

        #endregion

        #region compatibility operator

        #region begin compatibility section

        /// <summary>
        /// Compatibility sections are forwarded as markers; this class does not change how unknown
        /// operators are treated inside them.
        /// </summary>
        public void BX()
        {
            context.BeginCompatibilitySection();
        }

        #endregion

        #region end compatibility section

        public void EX()
        {
            context.EndCompatibilitySection();
        }

        #endregion

        #endregion

        #region context implementation

        /// <summary>
        /// Line information comes from the wrapped context, so positions reported by errors match
        /// the stream the context is tracking.
        /// </summary>
        public PdfStreamLineInfo LineInfo
        {
            get { return context.LineInfo; }
        }

        /// <summary>
        /// Handlers are attached directly to the wrapped context, so removing one must go through
        /// this same object or the context itself.
        /// </summary>
        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested
        {
            add { context.LineInfoRequested += value; }
            remove { context.LineInfoRequested -= value; }
        }

        public event EventHandler DisposeRequested
        {
            add { context.DisposeRequested += value; }
            remove { context.DisposeRequested -= value; }
        }

        /// <summary>
        /// Public entry for invalid-operation reports built elsewhere, forwarded without looking at
        /// invalidOperationAction; the private helper below uses it only in ReportInvalid mode.
        /// </summary>
        public void InvalidOperation(
            PdfBasicContentOperation operation,
            PdfInvalidContentOperationInfo details)
        {
            context.InvalidOperation(operation, details);
        }

        /// <summary>
        /// Operators this class has no handler for are forwarded with their raw operand list.
        /// </summary>
        public void UnknownOperation(
            string @operator,
            PdfBasicContentOperandList operands)
        {
            context.UnknownOperation(@operator, operands);
        }

        public void BreakStream()
        {
            context.BreakStream();
        }

        public void Comment(
            string comment)
        {
            context.Comment(comment);
        }

        /// <summary>
        /// Repeated calls are ignored after the first, so the wrapped context is disposed exactly
        /// once through this wrapper.
        /// </summary>
        public void Dispose()
        {
            if (isDisposed)
                return;
            else
                isDisposed = true;

            context.Dispose();
        }

        /// <summary>
        /// Builds the rejected operation from the operator and the operands as the caller passed
        /// them, then wraps the message, operand index and the operator's page info from the helper
        /// in details tagged InvalidOperandValue. It reports and returns only in ReportInvalid
        /// mode; in every other mode, including TryCorrect, it throws, so any failure a handler
        /// does not repair stops processing there.
        /// </summary>
        private void InvalidOperation(
            PdfContentOperator @operator,
            string message,
            int operandIndex,
            params PdfBasicObject[] operands)
        {
            PdfBasicContentOperation operation = new PdfBasicContentOperation(
                @operator,
                PdfBasicContentOperandList.Create(operands));
            // Every report from this helper carries InvalidOperandValue, including failed resource
            // lookups and wrong array item types.
            PdfInvalidContentOperationInfo details = new PdfInvalidContentOperationInfo(
                PdfInvalidContentOperationCode.InvalidOperandValue,
                message,
                operandIndex,
                PdfContentOperationInfoHelper.GetInfo(@operator).Page);

            if (invalidOperationAction == PdfInvalidContentOperationAction.ReportInvalid)
                InvalidOperation(operation, details);
            else
                throw new PdfInvalidContentOperationException(
                    operation,
                    details);
        }

        #endregion
    }
}
