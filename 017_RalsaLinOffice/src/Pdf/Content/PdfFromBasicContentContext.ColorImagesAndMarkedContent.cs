/*
 * Translates the color, shading, image, marked-content and compatibility operators into calls on
 * the wrapped content context. Operands that name something (a color space, pattern, shading,
 * external object or property list) are first resolved through the page resources. On a failed
 * lookup, InvalidOperation receives the lookup's own message and the operator is dropped; the
 * inline image operator still paints after such a failure. Gray, RGB and CMYK operands are clamped
 * into [0, 1] in place before they reach the context.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    partial class PdfFromBasicContentContext
    {
        /// <summary>
        /// Resolves the stroking color space by resource name with operand index 0. On failure the
        /// current stroking space is left unchanged.
        /// </summary>
        public void CS(PdfName name)
        {
            PdfColorSpace colorSpace = resources.ColorSpaces.Get(name, 0, out string message);
            if (colorSpace == null)
            {
                InvalidOperation(PdfContentOperator.CS, message, 0, name);
                return;
            }

            context.SetLineColorSpace(colorSpace);
        }

        /// <summary>
        /// Same lookup as CS, but the result becomes the nonstroking color space.
        /// </summary>
        public void cs(PdfName name)
        {
            PdfColorSpace colorSpace = resources.ColorSpaces.Get(name, 0, out string message);
            if (colorSpace == null)
            {
                InvalidOperation(PdfContentOperator.cs, message, 0, name);
                return;
            }

            context.SetFillColorSpace(colorSpace);
        }

        /// <summary>
        /// Colorants go to the context unchecked; their count is not compared here with the current
        /// color space.
        /// </summary>
        public void SC(IList<double> c)
        {
            context.SetLineColor(c);
        }

        /// <summary>
        /// The pattern name is optional: with a null name, pattern stays null and only the
        /// colorants are applied. When a given name is not found, the reported operand index is the
        /// colorant count, because the name follows the colorants. For example, three colorants and
        /// /P1 give index 3, and a null list counts as zero.
        /// </summary>
        public void SCN(IList<double> c, PdfName name)
        {
            PdfPattern pattern = null;
            if (name != null)
            {
                pattern = resources.Patterns.Get(name, 0, out string message);
                if (pattern == null)
                {
                    // The operand list is rebuilt from both colorants and name so the report
                    // carries all operands.
                    InvalidOperation(PdfContentOperator.SCN, message,
                        c != null ? c.Count : 0, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                    return;
                }
            }

            context.SetLineColor(c, pattern);
        }

        public void sc(IList<double> c)
        {
            context.SetFillColor(c);
        }

        /// <summary>
        /// Nonstroking counterpart of SCN, with the same optional name and the same operand index
        /// on a failed lookup.
        /// </summary>
        public void scn(IList<double> c, PdfName name)
        {
            PdfPattern pattern = null;
            if (name != null)
            {
                pattern = resources.Patterns.Get(name, 0, out string message);
                if (pattern == null)
                {
                    InvalidOperation(PdfContentOperator.scn, message,
                        c != null ? c.Count : 0, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                    return;
                }
            }

            context.SetFillColor(c, pattern);
        }

        /// <summary>
        /// Clamps through ref, so callers apply the corrected value. For example, -0.25 becomes 0,
        /// 1.5 becomes 1, and 0.4 is untouched. It returns true after clamping.
        /// </summary>
        private bool TryGetColorValue(ref double value)
        {
            // NOTE: Out-of-range colorant values are not rejected; they are clamped to the range [0, 1].
            if (value < 0 || value > 1)
            {
                value = Math.Min(Math.Max(value, 0), 1);
            }

            return true;
        }

        /// <summary>
        /// A gray of 1.2 is applied as 1.
        /// </summary>
        public void G(double gray)
        {
            if (TryGetColorValue(ref gray))
            {
                context.SetLineColor(gray);
            }
            else
            {
                InvalidOperation(PdfContentOperator.G, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(gray));
            }
        }

        public void g(double gray)
        {
            if (TryGetColorValue(ref gray))
            {
                context.SetFillColor(gray);
            }
            else
            {
                InvalidOperation(PdfContentOperator.g, Messages.OperandOutOfRange(0, 0, 1), 0, PdfNumber.Create(gray));
            }
        }

        /// <summary>
        /// Checks red, green, then blue, each clamped in place. The index passed to the message and
        /// to InvalidOperation is the component's position (0, 1 or 2), and each report carries all
        /// three operands.
        /// </summary>
        public void RG(double r, double g, double b)
        {
            if (!TryGetColorValue(ref r))
            {
                InvalidOperation(PdfContentOperator.RG, Messages.OperandOutOfRange(0, 0, 1),
                    0, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref g))
            {
                InvalidOperation(PdfContentOperator.RG, Messages.OperandOutOfRange(1, 0, 1),
                    1, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref b))
            {
                InvalidOperation(PdfContentOperator.RG, Messages.OperandOutOfRange(2, 0, 1),
                    2, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            context.SetLineColor(r, g, b);
        }

        public void rg(double r, double g, double b)
        {
            if (!TryGetColorValue(ref r))
            {
                InvalidOperation(PdfContentOperator.rg, Messages.OperandOutOfRange(0, 0, 1),
                    0, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref g))
            {
                InvalidOperation(PdfContentOperator.rg, Messages.OperandOutOfRange(1, 0, 1),
                    1, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            if (!TryGetColorValue(ref b))
            {
                InvalidOperation(PdfContentOperator.rg, Messages.OperandOutOfRange(2, 0, 1),
                    2, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                return;
            }

            context.SetFillColor(r, g, b);
        }

        /// <summary>
        /// CMYK stroking color, checked in order c, m, y, k with indices 0 to 3; a y of 1.3 is
        /// applied as 1.
        /// </summary>
        public void K(double c, double m, double y, double k)
        {
            if (!TryGetColorValue(ref c))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(0, 0, 1),
                    0, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref m))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(1, 0, 1),
                    1, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref y))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(2, 0, 1),
                    2, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref k))
            {
                InvalidOperation(PdfContentOperator.K, Messages.OperandOutOfRange(3, 0, 1),
                    3, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            context.SetLineColor(c, m, y, k);
        }

        /// <summary>
        /// Nonstroking counterpart of K. Inside this method the name k refers to the
        /// black-component parameter, not the method.
        /// </summary>
        public void k(double c, double m, double y, double k)
        {
            if (!TryGetColorValue(ref c))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(0, 0, 1),
                    0, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref m))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(1, 0, 1),
                    1, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref y))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(2, 0, 1),
                    2, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            if (!TryGetColorValue(ref k))
            {
                InvalidOperation(PdfContentOperator.k, Messages.OperandOutOfRange(3, 0, 1),
                    3, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                return;
            }

            context.SetFillColor(c, m, y, k);
        }

        /// <summary>
        /// Paints the named shading directly; on a failed lookup nothing is painted.
        /// </summary>
        public void sh(PdfName name)
        {
            Patterns.PdfShading shading = resources.Shadings.Get(name, 0, out string message);
            if (shading == null)
            {
                InvalidOperation(PdfContentOperator.sh, message, 0, name);
                return;
            }

            context.Paint(shading);
        }

        /// <summary>
        /// Only a ColorSpace entry that is a name is resolved against the page resources; array
        /// values and missing entries pass through untouched.
        /// </summary>
        public void InlineImage(PdfStream inlineImageStream)
        {
            var inline = inlineImageStream.Dictionary.GetOrCreateAttachedObject<PdfImage>();
            if (inline.dictionary.TryGetValue(PdfImage.ColorSpaceEntryInfo.Key, out PdfBasicObject inlineCS)
                && inlineCS.ObjectType == PdfBasicObjectType.Name)
            {
                var colorSpaceName = (PdfName)inlineCS;
                PdfColorSpace colorSpace = resources.ColorSpaces.Get(colorSpaceName, 0, out string message);
                if (colorSpace == null)
                {
                    // There is no return here. If InvalidOperation returns, the image is still
                    // painted with its ColorSpace entry unchanged.
                    InvalidOperation(PdfContentOperator.BI, message, 0, inlineImageStream);
                }

                // The entry is rewritten only when the resolved space's NameOrArray differs from
                // the resource name in the image, e.g. /CS0 resolving to an array-valued space.
                // The assignment runs while the scope from SetTemporaryTransparent is open, and
                // that scope is disposed right after.
                if (colorSpace != null && !colorSpaceName.Equals(colorSpace.NameOrArray))
                {
                    using (var tmp = inline.dictionary.SetTemporaryTransparent())
                    {
                        inline.ColorSpace = colorSpace;
                    }
                }
            }

            context.PaintInline(inline);
        }

        /// <summary>
        /// The local is called image, but the lookup covers all external objects.
        /// </summary>
        public void Do(PdfName name)
        {
            PdfExternalObject image = resources.ExternalObjects.Get(name, 0, out string message);
            if (image == null)
            {
                InvalidOperation(PdfContentOperator.Do, message, 0, name);
                return;
            }

            context.Paint(image);
        }

        public void MP(PdfName tag)
        {
            context.MarkContentPoint(new PdfContentMarkTag(tag));
        }

        /// <summary>
        /// The properties operand is resolved with index 1 because it follows the tag. On failure
        /// no point is marked.
        /// </summary>
        public void DP(PdfName tag, PdfBasicObject properties)
        {
            PdfContentMarkProperties prop = resources.ContentMarkProperties.Get(properties, 1, out string message);
            if (prop == null)
            {
                InvalidOperation(PdfContentOperator.DP, message, 1, tag, properties);
                return;
            }

            context.MarkContentPoint(new PdfContentMarkTag(tag), prop);
        }

        public void BMC(PdfName tag)
        {
            context.BeginMarkedContent(new PdfContentMarkTag(tag));
        }

        /// <summary>
        /// Same lookup as DP. On failure no sequence is begun, while a later EMC is still
        /// forwarded.
        /// </summary>
        public void BDC(PdfName tag, PdfBasicObject properties)
        {
            PdfContentMarkProperties prop = resources.ContentMarkProperties.Get(properties, 1, out string message);
            if (prop == null)
            {
                InvalidOperation(PdfContentOperator.BDC, message, 1, tag, properties);
                return;
            }

            context.BeginMarkedContent(new PdfContentMarkTag(tag), prop);
        }

        /// <summary>
        /// No BMC/BDC balance is tracked here.
        /// </summary>
        public void EMC()
        {
            context.EndMarkedContent();
        }

        /// <summary>
        /// BX and EX are forwarded as-is, with no section count kept in this class.
        /// </summary>
        public void BX()
        {
            context.BeginCompatibilitySection();
        }

        public void EX()
        {
            context.EndCompatibilitySection();
        }
    }
}
