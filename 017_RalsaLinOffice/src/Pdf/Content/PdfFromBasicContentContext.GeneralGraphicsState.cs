/*
 * Translates the general graphics-state operators (width, cap, join, miter limit, dash, intent,
 * flatness, named state) into context calls after range checks. Each check follows one pattern.
 * Under IgnoreAndCorrectOperand the operand is moved to the nearest allowed value and applied.
 * Under any other action, InvalidOperation is called and the method returns, leaving that setting
 * unchanged.
 */
using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    partial class PdfFromBasicContentContext
    {
        /// <summary>
        /// When correcting, a width of -2 is applied as 0; a width of 0 itself is accepted.
        /// </summary>
        public void w(double lineWidth)
        {
            if (lineWidth < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    lineWidth = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.w, Messages.OperandLessThan(0, 0),
                        0, PdfNumber.Create(lineWidth));
                    return;
                }
            }

            context.SetLineWidth(lineWidth);
        }

        /// <summary>
        /// Valid caps are 0 to 2. Correcting turns 5 into 2 and -1 into 0, which keeps the enum
        /// cast below within range.
        /// </summary>
        public void J(int lineCap)
        {
            if (lineCap < 0 || lineCap > 2)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    lineCap = Math.Min(Math.Max(lineCap, 0), 2);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.J, Messages.OperandOutOfRange(0, 0, 2),
                        0, PdfInteger.Create(lineCap));
                    return;
                }
            }

            context.SetLineCap((PdfLineCap)lineCap);
        }

        /// <summary>
        /// Same 0 to 2 range and clamping as J.
        /// </summary>
        public void j(int lineJoin)
        {
            if (lineJoin < 0 || lineJoin > 2)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    lineJoin = Math.Min(Math.Max(lineJoin, 0), 2);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.j, Messages.OperandOutOfRange(0, 0, 2),
                        0, PdfInteger.Create(lineJoin));
                    return;
                }
            }

            context.SetLineJoin((PdfLineJoin)lineJoin);
        }

        /// <summary>
        /// The miter limit must be at least 1; correcting turns 0.5 into 1.
        /// </summary>
        public void M(double miterLimit)
        {
            if (miterLimit < 1)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    miterLimit = 1;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.M, Messages.OperandLessThan(0, 1),
                        0, PdfNumber.Create(miterLimit));
                    return;
                }
            }

            context.SetLineMiterLimit(miterLimit);
        }

        /// <summary>
        /// Copies items into a new array, so reports still show the original operand. Checks run in
        /// this order: items, then an all-zero array, then the phase, because the phase check must
        /// see an array the zero-sum step may have emptied. In correcting mode, [0 0] with phase 5
        /// sums to 0 and becomes empty, and then the phase is reset to 0. [3 -1] with phase 2
        /// becomes [3 0] with phase 2.
        /// </summary>
        public void d(PdfArray dashArray, double dashPhase)
        {
            double[] array = dashArray.Count > 0 ? new double[dashArray.Count] : Empty<double>.Array;
            double dashLength = 0;
            for (int i = 0; i < dashArray.Count; i++)
            {
                PdfBasicObject item = dashArray[i];
                // A non-number item has no correction in any mode. It goes straight to
                // InvalidOperation, which reports or throws depending on the action.
                if (item.ObjectType != PdfBasicObjectType.Number)
                {
                    InvalidOperation(PdfContentOperator.d,
                        Messages.OperandArrayItemInvalidType(0, i, item.ObjectType.ToPdfString(), PdfBasicObjectType.Number.ToPdfString()),
                        0, dashArray, PdfNumber.Create(dashPhase));
                    return;
                }

                double d = ((PdfNumber)item).Value;
                if (d < 0)
                {
                    if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                    {
                        d = 0;
                    }
                    else
                    {
                        InvalidOperation(PdfContentOperator.d, Messages.OperandArrayItemLessThan(0, i, 0),
                            0, dashArray, PdfNumber.Create(dashPhase));
                        return;
                    }
                }

                array[i] = d;
                dashLength += d;
            }

            // An empty array already means a solid line, so only a non-empty array summing to 0 is
            // handled.
            if (array.Length > 0 && dashLength == 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    array = Empty<double>.Array;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d,
                        Messages.OperandArrayItemsAllEqualTo(0, 0),
                        0, dashArray, PdfNumber.Create(dashPhase));
                    return;
                }
            }

            if (dashPhase < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    dashPhase = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d, Messages.OperandLessThan(1, 0),
                        1, dashArray, PdfNumber.Create(dashPhase));
                    return;
                }
            }
            else if (dashPhase > 0 && array.Length == 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    dashPhase = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d, Messages.OperandIsNot(1, 0),
                        1, dashArray, PdfNumber.Create(dashPhase));
                    return;
                }
            }

            context.SetLineDashPattern(new PdfLineDashPattern(array, dashPhase));
        }

        /// <summary>
        /// The intent name is passed on without checking it against known intents.
        /// </summary>
        public void ri(PdfName intent)
        {
            context.SetColorRenderingIntent(new Colors.PdfColorRenderingIntent(intent));
        }

        /// <summary>
        /// Flatness is limited to 0..100; correcting turns 150 into 100.
        /// </summary>
        public void i(double flatness)
        {
            if (flatness < 0 || flatness > 100)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    flatness = Math.Min(Math.Max(flatness, 0), 100);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.i, Messages.OperandOutOfRange(0, 0, 100),
                        0, PdfNumber.Create(flatness));
                    return;
                }
            }

            context.SetLineFlatness(flatness);
        }

        /// <summary>
        /// Looks up the named graphics-state dictionary; if it is missing, nothing is changed.
        /// </summary>
        public void gs(PdfName dictName)
        {
            PdfGraphicsState graphicsState = resources.GraphicsStates.Get(dictName, 0, out string message);
            if (graphicsState == null)
            {
                InvalidOperation(PdfContentOperator.gs, message, 0, dictName);
                return;
            }

            context.SetGraphicsState(graphicsState);
        }
    }
}
