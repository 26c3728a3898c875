/*
 * Builds a page's drawing tree from its content stream. ReadPage converts the bytes into Operator
 * objects and runs ReadGroup once over a single enumerator, with one PdfContentContext holding the
 * state. ReadGroup applies state operators to the context, opens and closes marked-content groups,
 * and adds text, path and image drawings to the current group, each tagged with a snapshot from
 * GetState. Path construction goes to ReadPath, which reads operators from the same enumerator up
 * to the painting operator, so those never reach ReadGroup's switch.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using External.Fixed.Content;
using External.Pdf.Content;
using External.Pdf.Content.Objects;

namespace External.Fixed.Pdf.Content {

    static class PdfContentReader {

        /// <summary>
        /// rotate and the media box size only set the starting transform; resources is the page
        /// resource dictionary used for fonts, images, properties and ExtGState.
        /// </summary>
        public static void ReadPage(PageDrawing pageDrawing, byte[] content, int? rotate, double mediaBoxWidth, double mediaBoxHeight, Dictionary resources, PdfFixedContext context) {
            // The converted stream is an Array whose elements are taken as operators; ReadGroup
            // and ReadPath share the one enumerator, so each operator is read exactly once.
            IEnumerable<Operator> operations = ((Array)PdfContentConvert.Convert(ContentReader.ReadContent(content))).ToEnumerable<Operator>();
            ReadGroup(pageDrawing, operations.GetEnumerator(), null, new PdfContentContext(rotate, mediaBoxWidth, mediaBoxHeight, context, resources), false);
        }

        /// <summary>
        /// parent is the group that receives drawings. openGroups keeps the enclosing group and
        /// text flag for each BMC or BDC not yet closed, which lets marked content nest. The method
        /// returns the outermost group.
        /// </summary>
        private static GroupDrawing ReadGroup(GroupDrawing parent, IEnumerator<Operator> opEnumerator, string endOp, PdfContentContext context, bool isText) {
            Stack<KeyValuePair<GroupDrawing, bool>> openGroups = new Stack<KeyValuePair<GroupDrawing, bool>>();
            while (opEnumerator.MoveNext()) {
                Operator op = opEnumerator.Current;
                switch (op.Name) {
                    // Special graphics states
                    case "q": context.PushState(); break;
                    // Q restores what the matching q saved; the text matrices are not part of that
                    // state.
                    case "Q": context.PopState(); break;

                    // Special graphics state
                    case "cm": context.Transform = context.Transform.Prepend(new Matrix(op.GetNumberOperand(0), op.GetNumberOperand(1), op.GetNumberOperand(2), op.GetNumberOperand(3), op.GetNumberOperand(4), op.GetNumberOperand(5))); break;
                    case "w": context.LineWidth = op.GetNumberOperand(0); break;
                    case "J": context.LineCap = op.GetIntegerOperand(0); break;
                    case "j": context.LineJoin = op.GetIntegerOperand(0); break;
                    case "M": context.MiterLimit = op.GetNumberOperand(0); break;
                    case "d": context.DashArray = op.GetNumberArrayOperand(0); context.DashPhase = op.GetNumberOperand(1); break;
                    case "ri": context.RenderingIntent = op.GetStringOperand(0); break;
                    case "i": context.Flatness = op.GetNumberOperand(0); break;
                    // gs applies the named ExtGState resource through UpdateDrawingState.
                    case "gs": context.UpdateDrawingState(op.GetStringOperand(0)); break;

                    // Color space
                    case "CS": context.ColorStroking = ColorConverter.GetDefaultColor(context.ColorSpaceStroking = context.GetDeviceColorSpace(op.GetStringOperand(0))); break;
                    // CS and cs resolve the name to a device color space and reset the current
                    // color to that space's default.
                    case "cs": context.ColorNonStroking = ColorConverter.GetDefaultColor(context.ColorSpaceNonStroking = context.GetDeviceColorSpace(op.GetStringOperand(0))); break;

                    // Color
                    case "SC":
                        // SC and sc keep the current color space and take only the numeric
                        // operands.
                        context.ColorStroking = op.GetNumberOperands();
                        break;
                    case "SCN": {
                            context.ColorStroking = op.GetNumberOperands();
                            // SCN may end with a name after the components: 0.2 0.4 0.6 /P1 gives
                            // color {0.2, 0.4, 0.6} and switches the stroking space to whatever
                            // GetDeviceColorSpace returns for P1.
                            string colorSpace = op.GetStringOrNullOperand(op.Operands.Count - 1);
                            if (colorSpace != null) {
                                context.ColorSpaceStroking = context.GetDeviceColorSpace(colorSpace);
                            }
                            break;
                        }
                    case "sc":
                        context.ColorNonStroking = op.GetNumberOperands();
                        break;
                    case "scn": {
                            context.ColorNonStroking = op.GetNumberOperands();
                            // Same handling for the non-stroking side.
                            string colorSpace = op.GetStringOrNullOperand(op.Operands.Count - 1);
                            if (colorSpace != null) {
                                context.ColorSpaceNonStroking = context.GetDeviceColorSpace(colorSpace);
                            }
                            break;
                        }
                    // The device-color shorthands set the space and the color together; the color
                    // gets however many numbers were given.
                    case "G": context.ColorSpaceStroking = "DeviceGray"; context.ColorStroking = op.GetNumberOperands(); break;
                    case "g": context.ColorSpaceNonStroking = "DeviceGray"; context.ColorNonStroking = op.GetNumberOperands(); break;
                    case "RG": context.ColorSpaceStroking = "DeviceRGB"; context.ColorStroking = op.GetNumberOperands(); break;
                    case "rg": context.ColorSpaceNonStroking = "DeviceRGB"; context.ColorNonStroking = op.GetNumberOperands(); break;
                    case "K": context.ColorSpaceStroking = "DeviceCMYK"; context.ColorStroking = op.GetNumberOperands(); break;
                    case "k": context.ColorSpaceNonStroking = "DeviceCMYK"; context.ColorNonStroking = op.GetNumberOperands(); break;

                    // Text states
                    case "Tc": context.TextCharSpace = op.GetNumberOperand(0); break;
                    case "Tw": context.TextWordSpace = op.GetNumberOperand(0); break;
                    case "Tz": context.TextHorizontalScale = op.GetNumberOperand(0); break;
                    case "TL": context.TextLeading = op.GetNumberOperand(0); break;
                    // Tf resolves the font by resource name through the context's cache; the size
                    // is the second operand.
                    case "Tf": context.TextFont = context.GetFont(op.GetStringOperand(0)); context.TextFontSize = op.GetNumberOperand(1); break;
                    case "Tr": context.TextRenderMode = op.GetIntegerOperand(0); break;
                    case "Ts": context.TextRise = op.GetNumberOperand(0); break;

                    // Marked content
                    case "BMC": {
                            // BMC opens a marked group with no MCID that becomes the parent until
                            // its EMC; the enclosing parent and text flag are saved to be restored
                            // then.
                            string tag = (string)op.Operands[0];
                            MarkedDrawing markedDrawing = new MarkedDrawing(tag, null);
                            openGroups.Push(new KeyValuePair<GroupDrawing, bool>(parent, isText));
                            parent = markedDrawing;
                            break;
                        }
                    case "BDC": {
                            string tag = (string)op.Operands[0];
                            // The properties come inline or from the Properties resource; a group
                            // with an MCID is also registered with the fixed context under that
                            // id.
                            int? mcid = context.GetMarkedProperties(op.Operands[1]).GetIntegerOrNull("MCID");
                            MarkedDrawing markedDrawing = new MarkedDrawing(tag, mcid);
                            if (mcid != null) context.AddMarkedGroup((int)mcid, markedDrawing);
                            openGroups.Push(new KeyValuePair<GroupDrawing, bool>(parent, isText));
                            parent = markedDrawing;
                            break;
                        }
                    case "EMC": {
                            // An EMC with no open group ends this call and returns parent, and the
                            // operators after it are not read.
                            if (openGroups.Count == 0) return parent;
                            GroupDrawing group = parent;
                            KeyValuePair<GroupDrawing, bool> outer = openGroups.Pop();
                            parent = outer.Key;
                            isText = outer.Value;
                            // The finished group joins its outer parent only now; nothing was
                            // added to the outer group in between, so it still sits where it was
                            // opened.
                            parent.Drawings.Add(group);
                            break;
                        }

                    // Text
                    case "Td": context.TextTransform = context.TextLineTransform = context.TextLineTransform.Prepend(new Matrix(1, 0, 0, 1, op.GetNumberOperand(0), op.GetNumberOperand(1))); break;
                    // Td and TD move the line start by (tx, ty) and reset the text matrix to it;
                    // TD also sets the leading to -ty, so TD 0 -14 leaves a leading of 14 for
                    // later T*.
                    case "TD": {
                            double ty = op.GetNumberOperand(1);
                            context.TextLeading = -ty;
                            context.TextTransform = context.TextLineTransform = context.TextLineTransform.Prepend(new Matrix(1, 0, 0, 1, op.GetNumberOperand(0), ty));
                            break;
                        }
                    // Tm replaces both matrices outright instead of prepending a move.
                    case "Tm": context.TextTransform = context.TextLineTransform = new Matrix(op.GetNumberOperand(0), op.GetNumberOperand(1), op.GetNumberOperand(2), op.GetNumberOperand(3), op.GetNumberOperand(4), op.GetNumberOperand(5)); break;
                    // T* moves down by the leading: with a leading of 14 it acts like Td 0 -14.
                    case "T*": context.TextTransform = context.TextLineTransform = context.TextLineTransform.Prepend(new Matrix(1, 0, 0, 1, 0, -context.TextLeading)); break;
                    // Each show passes a fresh state snapshot and keeps the advanced transform
                    // that AddText returns, so the next show starts after this text; the line
                    // matrix does not move.
                    case "Tj": context.TextTransform = parent.Drawings.AddText(op.GetStringOperand(0), context.TextTransform, context.GetState(), null); break;
                    // ' is T* followed by Tj.
                    case "'":
                        context.TextTransform = context.TextLineTransform = context.TextLineTransform.Prepend(new Matrix(1, 0, 0, 1, 0, -context.TextLeading));
                        context.TextTransform = parent.Drawings.AddText(op.GetStringOperand(0), context.TextTransform, context.GetState(), null);
                        break;
                    // " sets word spacing and then character spacing before the same line move and
                    // show, so the new spacing already applies to this string.
                    case "\"":
                        context.TextWordSpace = op.GetNumberOperand(0);
                        context.TextCharSpace = op.GetNumberOperand(1);
                        context.TextTransform = context.TextLineTransform = context.TextLineTransform.Prepend(new Matrix(1, 0, 0, 1, 0, -context.TextLeading));
                        context.TextTransform = parent.Drawings.AddText(op.GetStringOperand(2), context.TextTransform, context.GetState(), null);
                        break;
                    case "TJ": {
                            StringBuilder sb = new StringBuilder();
                            List<KeyValuePair<int, double>> adjustments = new List<KeyValuePair<int, double>>();
                            // c counts the characters appended so far.
                            int c = 0;
                            foreach (object element in (Array)op.Operands[0]) {
                                string str = element as string;
                                if (str != null) {
                                    sb.Append(str);
                                    c += str.Length;
                                } else {
                                    // A number is recorded against the index of the last character
                                    // before it: [(AB) -120 (C)] gives text "ABC" with adjustment
                                    // (1, -120); a number before any string gets index -1.
                                    adjustments.Add(new KeyValuePair<int, double>(c - 1, PdfContentConvert.ToNumber(element)));
                                }
                            }
                            context.TextTransform = parent.Drawings.AddText(sb.ToString(), context.TextTransform, context.GetState(), adjustments);
                            break;
                        }

                    // Path construction
                    case "m": {
                            // m starts a path, and ReadPath then reads the remaining construction
                            // operators and the painting one from the same enumerator.
                            Path path = new Path();
                            path.BeginFigure(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)));
                            ReadPath(path, opEnumerator);
                            // A path not marked as painted is dropped and adds no drawing.
                            if (!path.IsPainted) break;
                            parent.Drawings.Add(new PathDrawing(path, context.GetState()));
                            break;
                        }
                    // re starts a path with a rectangle and then continues exactly like m.
                    case "re": {
                            Path path = new Path();
                            path.AppendRectangle(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)), op.GetNumberOperand(2), op.GetNumberOperand(3));
                            ReadPath(path, opEnumerator);
                            if (!path.IsPainted) break;
                            parent.Drawings.Add(new PathDrawing(path, context.GetState()));
                            break;
                        }

                    // Text object
                    case "BT":
                        // BT resets both text matrices to identity, so each text object starts
                        // from the origin of the current transform.
                        isText = true;
                        context.TextTransform = context.TextLineTransform = Matrix.Identity;
                        break;
                    case "ET": isText = false; break;

                    // Images
                    case "Do": {
                            // Do looks the name up among the XObject resources; a null image adds
                            // nothing.
                            Image image = context.GetImage(op.GetStringOperand(0));
                            if (image != null) parent.Drawings.Add(new ImageDrawing(image, context.GetState()));
                            break;
                        }
                    // BI and the operators below are passed over, as is any operator not listed in
                    // this switch.
                    case "BI": break;

                    // Marked content
                    case "MP": break; // Marked-content point
                    case "DP": break; // Marked-content point with property list

                    case "sh": break; // Smooth colored shading

                    case "BX": break; // Begin compatibility section
                    case "EX": break; // End compatibility section

                    // Type 3 Fonts
                    case "d0": break;
                    case "d1": break;
                }
            }
            // Groups still open when the stream ends are closed innermost first, and each is added
            // to its enclosing group, so their drawings stay in the tree.
            while (openGroups.Count > 0) {
                GroupDrawing group = parent;
                parent = openGroups.Pop().Key;
                parent.Drawings.Add(group);
            }
            return parent;
        }

        /// <summary>
        /// Extends the path with the construction operators that follow and returns at the first
        /// painting operator or at n, after setting the paint flags. The clipping operators W and
        /// W* are read with no effect. If the stream ends first, the path keeps whatever flags it
        /// had.
        /// </summary>
        private static void ReadPath(Path path, IEnumerator<Operator> opEnumerator) {
            while (opEnumerator.MoveNext()) {
                Operator op = opEnumerator.Current;
                switch (op.Name) {
                    case "m":
                        path.BeginFigure(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)));
                        break;
                    case "l":
                        path.AppendLine(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)));
                        break;
                    case "c":
                        path.AppendBezier(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)), new Point(op.GetNumberOperand(2), op.GetNumberOperand(3)), new Point(op.GetNumberOperand(4), op.GetNumberOperand(5)));
                        break;
                    // v and y each leave out one control point, which is passed as null for Path
                    // to supply.
                    case "v":
                        path.AppendBezier(null, new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)), new Point(op.GetNumberOperand(2), op.GetNumberOperand(3)));
                        break;
                    case "y":
                        path.AppendBezier(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)), null, new Point(op.GetNumberOperand(2), op.GetNumberOperand(3)));
                        break;
                    case "h":
                        path.CloseFigure();
                        break;
                    case "re":
                        path.AppendRectangle(new Point(op.GetNumberOperand(0), op.GetNumberOperand(1)), op.GetNumberOperand(2), op.GetNumberOperand(3));
                        break;
                    // S strokes and s closes the current figure first; b and b* likewise close
                    // before painting.
                    case "S":
                        path.IsStroked = true;
                        return;
                    case "s":
                        path.CloseFigure();
                        path.IsStroked = true;
                        return;
                    // f and F fill with the nonzero rule; the starred forms, which mean even-odd
                    // in PDF, leave IsNonZeroFillRule unset.
                    case "f":
                    case "F":
                        path.IsFilled = true;
                        path.IsNonZeroFillRule = true;
                        return;
                    case "f*":
                        path.IsFilled = true;
                        return;
                    case "B":
                        path.IsFilled = true;
                        path.IsNonZeroFillRule = true;
                        path.IsStroked = true;
                        return;
                    case "B*":
                        path.IsFilled = true;
                        path.IsStroked = true;
                        return;
                    case "b":
                        path.CloseFigure();
                        path.IsFilled = true;
                        path.IsNonZeroFillRule = true;
                        path.IsStroked = true;
                        return;
                    case "b*":
                        path.CloseFigure();
                        path.IsFilled = true;
                        path.IsStroked = true;
                        return;
                    case "W":
                        break;
                    case "W*":
                        break;
                    // n ends the path without setting any paint flag.
                    case "n":
                        return;
                }
            }
        }
    }
}
