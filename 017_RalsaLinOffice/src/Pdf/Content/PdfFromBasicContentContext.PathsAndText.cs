/*
 * Translates the state stack, transform, path, painting, clipping and text operators into calls on
 * the wrapped context. Most are one-to-one forwards with no checks, so ordering rules such as
 * starting a path with m or pairing BT with ET are not enforced here. Checks exist only for the
 * font lookup in Tf, the mode in Tr, the item types in TJ, and the glyph metrics in d0 and d1.
 * These checks correct the operand under IgnoreAndCorrectOperand; otherwise they call
 * InvalidOperation, which in all but TJ is followed by a return.
 */
using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    partial class PdfFromBasicContentContext
    {
        /// <summary>
        /// Save and restore are forwarded without a depth count kept here.
        /// </summary>
        public void q()
        {
            context.SaveGraphicsState();
        }

        public void Q()
        {
            context.RestoreGraphicsState();
        }

        /// <summary>
        /// The operands form the matrix [a b c d e f] concatenated with the current transform; a
        /// degenerate matrix is not rejected here.
        /// </summary>
        public void cm(double a, double b, double c, double d, double e, double f)
        {
            context.ConcatTransform(a, b, c, d, e, f);
        }

        public void m(double x, double y)
        {
            context.BeginSubpath(new PdfPoint(x, y));
        }

        public void l(double x, double y)
        {
            context.AppendLine(new PdfPoint(x, y));
        }

        public void c(double x1, double y1, double x2, double y2, double x3, double y3)
        {
            context.AppendBezier(new PdfPoint(x1, y1), new PdfPoint(x2, y2), new PdfPoint(x3, y3));
        }

        /// <summary>
        /// In PDF's v the first control point is the current point, so only the second control
        /// point and the end point are passed.
        /// </summary>
        public void v(double x2, double y2, double x3, double y3)
        {
            context.AppendBezier1(new PdfPoint(x2, y2), new PdfPoint(x3, y3));
        }

        /// <summary>
        /// In y the second control point equals the end point, so only the first control point and
        /// the end point are passed.
        /// </summary>
        public void y(double x1, double y1, double x3, double y3)
        {
            context.AppendBezier2(new PdfPoint(x1, y1), new PdfPoint(x3, y3));
        }

        public void h()
        {
            context.CloseSubpath();
        }

        /// <summary>
        /// Width and height are passed as given, so negative values are not normalised here.
        /// </summary>
        public void re(double x, double y, double width, double height)
        {
            context.AppendRectangle(new PdfPoint(x, y), width, height);
        }

        public void S()
        {
            context.StrokePath();
        }

        public void s()
        {
            context.CloseStrokePath();
        }

        public void f()
        {
            context.FillPath();
        }

        /// <summary>
        /// F is the older spelling of f in PDF; it is routed to its own context method rather than
        /// to FillPath.
        /// </summary>
        public void F()
        {
            context.FillPathObsolete();
        }

        public void f_star()
        {
            context.FillPathEvenOdd();
        }

        public void B()
        {
            context.FillStrokePath();
        }

        public void B_star()
        {
            context.FillStrokePathEvenOdd();
        }

        public void b()
        {
            context.CloseFillStrokePath();
        }

        public void b_star()
        {
            context.CloseFillStrokePathEvenOdd();
        }

        public void n()
        {
            context.EndPath();
        }

        /// <summary>
        /// In PDF a clip set by W or W* takes effect after the next path-painting operator,
        /// typically n.
        /// </summary>
        public void W()
        {
            context.IntersectClippingPath();
        }

        public void W_star()
        {
            context.IntersectClippingPathEvenOdd();
        }

        public void BT()
        {
            context.BeginText();
        }

        public void ET()
        {
            context.EndText();
        }

        public void Tc(double charSpace)
        {
            context.SetTextCharacterSpacing(charSpace);
        }

        public void Tw(double wordSpace)
        {
            context.SetTextWordSpacing(wordSpace);
        }

        /// <summary>
        /// The scale is a percentage in PDF (100 is normal) and is passed unchanged.
        /// </summary>
        public void Tz(double scale)
        {
            context.SetTextHorizontalScaling(scale);
        }

        public void TL(double leading)
        {
            context.SetTextLeading(leading);
        }

        /// <summary>
        /// Resolves the font resource by name. If it is missing and the action is
        /// IgnoreAndCorrectOperand, the name is tried as a standard font. If it maps to a
        /// non-default standard value, the document supplies that font by the enum value's name.
        /// Without a document, or if neither path yields a font, the original lookup message is
        /// reported with the name and size.
        /// </summary>
        public void Tf(PdfName font, double size)
        {
            Text.PdfBasicFont basicFont = resources.Fonts.Get(font, 0, out string message);
            if (basicFont == null)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    Text.PdfStandardFontName standard = new Text.PdfFontName(font).Standard;
                    if (standard != default(Text.PdfStandardFontName))
                    {
                        basicFont = resources.Document?.GetNotSubsetStandardFont(PdfEnum.GetName<Text.PdfStandardFontName>(standard).ToString());
                    }
                }
            }

            if (basicFont == null)
            {
                InvalidOperation(PdfContentOperator.Tf, message, 0, font, PdfNumber.Create(size));
                return;
            }

            context.SetTextFont(basicFont, size);
        }

        /// <summary>
        /// Valid modes are 0 to 7; correcting turns 9 into 7 before the enum cast.
        /// </summary>
        public void Tr(int render)
        {
            if (render < 0 || render > 7)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    render = Math.Min(Math.Max(render, 0), 7);
                }
                else
                {
                    InvalidOperation(PdfContentOperator.Tr, Messages.OperandOutOfRange(0, 0, 7),
                        0, PdfInteger.Create(render));
                    return;
                }
            }

            context.SetTextRenderingMode((PdfRenderingMode)render);
        }

        public void Ts(double rise)
        {
            context.SetTextRise(rise);
        }

        public void Td(double tx, double ty)
        {
            context.BeginTextLine(new PdfPoint(tx, ty));
        }

        /// <summary>
        /// Unlike Td, this also sets the leading, which PDF defines as -ty.
        /// </summary>
        public void TD(double tx, double ty)
        {
            context.BeginTextLineSetLeading(new PdfPoint(tx, ty));
        }

        public void Tm(double a, double b, double c, double d, double e, double f)
        {
            context.SetTextTransform(a, b, c, d, e, f);
        }

        /// <summary>
        /// T* moves to the next line using the current leading, hence no operands.
        /// </summary>
        public void T_star()
        {
            context.BeginTextLine();
        }

        public void Tj(PdfString @string)
        {
            context.ShowText(new Text.PdfEncodedContentString(@string));
        }

        /// <summary>
        /// ' is equivalent to T* followed by Tj.
        /// </summary>
        public void _apos(PdfString @string)
        {
            context.ShowTextLine(new Text.PdfEncodedContentString(@string));
        }

        /// <summary>
        /// " also sets word spacing aw and character spacing ac before moving to the next line and
        /// showing the string.
        /// </summary>
        public void _quot(double aw, double ac, PdfString @string)
        {
            context.ShowTextLine(aw, ac, new Text.PdfEncodedContentString(@string));
        }

        /// <summary>
        /// Each item must be a number (an adjustment in thousandths of a text space unit) or a
        /// string. The break in the default branch leaves only the switch. So in report mode every
        /// bad item is reported with its index, and the whole array is still shown afterwards.
        /// </summary>
        public void TJ(PdfArray array)
        {
            for (int i = 0; i < array.Count; i++)
            {
                switch (array[i].ObjectType)
                {
                    case PdfBasicObjectType.Number:
                    case PdfBasicObjectType.String:
                        break;
                    default:
                        InvalidOperation(PdfContentOperator.TJ, Messages.OperandArrayItemInvalidType(0, i,
                            array[i].ObjectType.ToPdfString(), (PdfValueTypes.Number | PdfValueTypes.String).ToPdfString()),
                            0, array);

                        break;
                }
            }

            context.ShowKernedText(new Text.PdfEncodedContentString(array));
        }

        /// <summary>
        /// Sets a Type 3 glyph width only. A negative wx becomes 0 and any nonzero wy becomes 0, so
        /// (-5, 3) is corrected to (0, 0).
        /// </summary>
        public void d0(double wx, double wy)
        {
            if (wx < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    wx = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d0, Messages.OperandLessThan(0, 0),
                        0, PdfNumber.Create(wx), PdfNumber.Create(wy));
                    return;
                }
            }

            if (wy != 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    wy = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d0, Messages.OperandIsNot(1, 0),
                        1, PdfNumber.Create(wx), PdfNumber.Create(wy));
                    return;
                }
            }

            context.SetGlyphWidth(new PdfPoint(wx, wy));
        }

        /// <summary>
        /// Same width rules as d0, plus a glyph bounding box. An inverted box is corrected per axis
        /// by moving the lower value onto the upper one, so llx 10 with urx 4 becomes llx 4, giving
        /// a zero-width box.
        /// </summary>
        public void d1(double wx, double wy, double llx, double lly, double urx, double ury)
        {
            if (wx < 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    wx = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1, Messages.OperandLessThan(0, 0),
                        0, PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly),
                        PdfNumber.Create(urx), PdfNumber.Create(ury));
                    return;
                }
            }

            if (wy != 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    wy = 0;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1, Messages.OperandIsNot(1, 0),
                        1, PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly),
                        PdfNumber.Create(urx), PdfNumber.Create(ury));
                    return;
                }
            }

            if (llx > urx)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    llx = urx;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1, Messages.OperandLessThan(4, llx),
                        2, PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly),
                        PdfNumber.Create(urx), PdfNumber.Create(ury));
                    return;
                }
            }

            if (lly > ury)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.IgnoreAndCorrectOperand)
                {
                    lly = ury;
                }
                else
                {
                    InvalidOperation(PdfContentOperator.d1, Messages.OperandLessThan(5, lly),
                        3, PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly),
                        PdfNumber.Create(urx), PdfNumber.Create(ury));
                    return;
                }
            }

            context.SetGlyphWidth(new PdfPoint(wx, wy), new PdfPoint(llx, lly), new PdfPoint(urx, ury));
        }
    }
}
