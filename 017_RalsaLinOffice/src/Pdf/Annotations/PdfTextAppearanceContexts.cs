/*
 * Two content-context adapters convert between text appearance formatting and PDF content stream
 * operators. PdfTextAppearanceToContentContext writes collected format data to an
 * IPdfContentContext, followed by an optional text matrix. PdfTextAppearanceFromContentContext
 * works in the other direction: it receives parsed operators and forwards each state-setting
 * operator to PdfFormatHelper, so the values build up in its own format data. It keeps the first
 * Tm matrix and sends path, painting, text-showing and marked-content operators to an empty
 * handler. A Tf operator whose font cannot be resolved is retried by name against the document's
 * fonts, and any other invalid operation throws.
 */
using System;
using System.Collections.Generic;

using RalsaLin.Office.Pdf.Files;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Annotations
{
	/// <summary>
	/// Emits format data as content operators, keeping one graphics-state cache for the lifetime of
	/// the instance.
	/// </summary>
	internal sealed class PdfTextAppearanceToContentContext : PdfContentFormatDataProvider
	{
		private readonly IPdfContentContext context;
		private readonly bool preferOperators;
		/// <summary>
		/// Keyed with PdfGraphicsStateComparer, so graphics states that compare equal share one
		/// entry. The same dictionary is passed to WriteContentFormat on every Write call, so
		/// states cached by one call are visible to later calls.
		/// </summary>
		private readonly IDictionary<PdfGraphicsState, PdfGraphicsState> graphicsStateCache =
			new Dictionary<PdfGraphicsState, PdfGraphicsState>(
				PdfGraphicsStateComparer.Instance);

		internal PdfTextAppearanceToContentContext(
			IPdfContentContext context,
			bool preferOperators,
			PdfGraphicsStateResourceDictionary graphicsStateResources,
			PdfDocument document)
			: base(document, null)
		{
			this.context = context;
			this.preferOperators = preferOperators;

			// A null resource dictionary is allowed and simply leaves the cache empty.
			if (graphicsStateResources != null)
			{
				// Seeds the cache with the states already present in the resources, so that a
				// matching state written later can resolve to an existing entry.
				foreach (PdfGraphicsState graphicsState in graphicsStateResources)
				{
					PdfFormatHelper.GetOrAddCachedGraphicsState(this.graphicsStateCache, graphicsState);
				}
			}
		}

		/// <summary>
		/// Both parameters are passed by ref, and elementFormatData goes to WriteContentFormat by
		/// ref as well, so that call may change the caller's value.
		/// </summary>
		public void Write(
			ref PdfContentFormatData elementFormatData,
			ref PdfMatrix textMatrix)
		{
			// Requests PdfContentFormatTypes.All, so every kind of format data is written before
			// the text matrix.
			PdfFormatHelper.WriteContentFormat(
				this,
				PdfContentFormatTypes.All,
				ref elementFormatData,
				this.context,
				this.preferOperators,
				this.graphicsStateCache);

			// An identity matrix writes nothing, because the reading context reports Identity when
			// no Tm was seen, and the round trip stays the same. For example, (1,0,0,1,0,0) emits
			// no operator, while (1,0,0,1,5,10) emits Tm with those six values.
			if (!textMatrix.IsIdentity)
			{
				this.context.SetTextTransform(
					textMatrix.m11,
					textMatrix.m12,
					textMatrix.m21,
					textMatrix.m22,
					textMatrix.offsetX,
					textMatrix.offsetY);
			}
		}
	}

	/// <summary>
	/// Used as the target of a content parse: only state-setting operators and a single Tm
	/// contribute to the result.
	/// </summary>
	internal sealed class PdfTextAppearanceFromContentContext :
		PdfContentFormatDataProvider,
		IPdfContentContext
	{
		/// <summary>
		/// Guards Dispose so that DisposeRequested is raised at most once.
		/// </summary>
		private bool isDisposed;

		/// <summary>
		/// Records whether a Tm operator has been received, as well as its value.
		/// </summary>
		private Defined<PdfMatrix> textMatrix;

		internal PdfTextAppearanceFromContentContext(
			PdfDocument document)
			: base(document, null)
		{ }

		public PdfMatrix TextMatrix
		{
			// Falls back to Identity when the parsed content contained no Tm.
			get { return this.textMatrix.IsDefined ? this.textMatrix.Value : PdfMatrix.Identity; }
		}

		/// <summary>
		/// Line state setters pass their operand straight to the matching PdfFormatHelper setter on
		/// this provider.
		/// </summary>
		public void SetLineWidth(
			double lineWidth)
		{
			PdfFormatHelper.SetStrokeWidth(this, lineWidth, true);
		}

		public void SetLineCap(
			PdfLineCap lineCap)
		{
			PdfFormatHelper.SetStrokeLineCap(this, lineCap, true);
		}

		public void SetLineJoin(
			PdfLineJoin lineJoin)
		{
			PdfFormatHelper.SetStrokeLineJoin(this, lineJoin, true);
		}

		public void SetLineMiterLimit(
			double miterLimit)
		{
			PdfFormatHelper.SetStrokeMiterLimit(this, miterLimit, true);
		}

		public void SetLineDashPattern(
			PdfLineDashPattern dashPattern)
		{
			PdfFormatHelper.SetStrokeDashPattern(this, dashPattern, true);
		}

		public void SetColorRenderingIntent(
			PdfColorRenderingIntent intent)
		{
			PdfFormatHelper.SetDeviceIndependentRenderingIntent(this, intent, true);
		}

		public void SetLineFlatness(
			double flatness)
		{
			PdfFormatHelper.SetDeviceDependentFlatness(this, flatness, true);
		}

		public void SetGraphicsState(
			PdfGraphicsState state)
		{
			PdfFormatHelper.SetGraphicsStateEntries(this, state);
		}

		/// <summary>
		/// q and Q go to OnInvalidOperation, so graphics-state nesting is not tracked and setters
		/// inside it still apply.
		/// </summary>
		public void SaveGraphicsState()
		{
			this.OnInvalidOperation(PdfContentOperator.q);
		}

		public void RestoreGraphicsState()
		{
			this.OnInvalidOperation(PdfContentOperator.Q);
		}

		/// <summary>
		/// A cm operator does not alter any recorded matrix; only Tm is captured.
		/// </summary>
		public void ConcatTransform(
			double m11,
			double m12,
			double m21,
			double m22,
			double offsetX,
			double offsetY)
		{
			this.OnInvalidOperation(PdfContentOperator.cm);
		}

		/// <summary>
		/// Path construction and painting operators from here down to the clipping operators all go
		/// to OnInvalidOperation and add nothing to the format data.
		/// </summary>
		public void BeginSubpath(
			PdfPoint startPoint)
		{
			this.OnInvalidOperation(PdfContentOperator.m);
		}

		public void AppendLine(
			PdfPoint endPoint)
		{
			this.OnInvalidOperation(PdfContentOperator.l);
		}

		public void AppendBezier(
			PdfPoint controlPoint1,
			PdfPoint controlPoint2,
			PdfPoint endPoint)
		{
			this.OnInvalidOperation(PdfContentOperator.c);
		}

		public void AppendBezier1(
			PdfPoint controlPoint2,
			PdfPoint endPoint)
		{
			this.OnInvalidOperation(PdfContentOperator.v);
		}

		public void AppendBezier2(
			PdfPoint controlPoint1,
			PdfPoint endPoint)
		{
			this.OnInvalidOperation(PdfContentOperator.y);
		}

		public void CloseSubpath()
		{
			this.OnInvalidOperation(PdfContentOperator.h);
		}

		public void AppendRectangle(
			PdfPoint startPoint,
			double horizontalOffset,
			double verticalOffset)
		{
			this.OnInvalidOperation(PdfContentOperator.re);
		}

		public void StrokePath()
		{
			this.OnInvalidOperation(PdfContentOperator.S);
		}

		public void CloseStrokePath()
		{
			this.OnInvalidOperation(PdfContentOperator.s);
		}

		public void FillPath()
		{
			this.OnInvalidOperation(PdfContentOperator.f);
		}

		[Obsolete("Use FillPath instead.")]
		public void FillPathObsolete()
		{
			this.OnInvalidOperation(PdfContentOperator.F);
		}

		public void FillPathEvenOdd()
		{
			this.OnInvalidOperation(PdfContentOperator.f_star);
		}

		public void FillStrokePath()
		{
			this.OnInvalidOperation(PdfContentOperator.B);
		}

		public void FillStrokePathEvenOdd()
		{
			this.OnInvalidOperation(PdfContentOperator.B_star);
		}

		public void CloseFillStrokePath()
		{
			this.OnInvalidOperation(PdfContentOperator.b);
		}

		public void CloseFillStrokePathEvenOdd()
		{
			this.OnInvalidOperation(PdfContentOperator.b_star);
		}

		public void EndPath()
		{
			this.OnInvalidOperation(PdfContentOperator.n);
		}

		public void IntersectClippingPath()
		{
			this.OnInvalidOperation(PdfContentOperator.W);
		}

		public void IntersectClippingPathEvenOdd()
		{
			this.OnInvalidOperation(PdfContentOperator.W_star);
		}

		/// <summary>
		/// BT and ET are not tracked, so text state setters take effect whether or not they appear
		/// inside a text object.
		/// </summary>
		public void BeginText()
		{
			this.OnInvalidOperation(PdfContentOperator.BT);
		}

		public void EndText()
		{
			this.OnInvalidOperation(PdfContentOperator.ET);
		}

		public void SetTextCharacterSpacing(
			double charSpace)
		{
			PdfFormatHelper.SetTextCharacterSpacing(this, charSpace, true);
		}

		public void SetTextWordSpacing(
			double wordSpace)
		{
			PdfFormatHelper.SetTextWordSpacing(this, wordSpace, true);
		}

		public void SetTextHorizontalScaling(
			double scale)
		{
			// The Tz operand is a percentage, while the stored value is a factor: 150 becomes 1.5,
			// and 100 becomes 1.
			PdfFormatHelper.SetTextHorizontalScaling(this, scale / 100, true);
		}

		public void SetTextLeading(
			double leading)
		{
			PdfFormatHelper.SetTextLeading(this, leading, true);
		}

		public void SetTextFont(
			PdfBasicFont font,
			double size)
		{
			PdfFormatHelper.SetTextFont(this, font, size, true);
		}

		public void SetTextRenderingMode(
			PdfRenderingMode render)
		{
			PdfFormatHelper.SetTextRenderingMode(this, render, true);
		}

		public void SetTextRise(
			double rise)
		{
			PdfFormatHelper.SetTextRise(this, rise, true);
		}

		public void BeginTextLine(
			PdfPoint currentLineOffset)
		{
			this.OnInvalidOperation(PdfContentOperator.Td);
		}

		public void BeginTextLineSetLeading(
			PdfPoint currentLineOffset)
		{
			this.OnInvalidOperation(PdfContentOperator.TD);
		}

		/// <summary>
		/// Only the first Tm counts. Given Tm (1,0,0,1,5,10) followed by Tm (2,0,0,2,0,0),
		/// TextMatrix reports the first matrix, and the second one goes to OnInvalidOperation.
		/// </summary>
		public void SetTextTransform(
			double m11,
			double m12,
			double m21,
			double m22,
			double offsetX,
			double offsetY)
		{
			if (this.textMatrix.IsDefined)
			{
				this.OnInvalidOperation(PdfContentOperator.Tm);

				return;
			}

			this.textMatrix = new PdfMatrix(m11, m12, m21, m22, offsetX, offsetY);
		}

		public void BeginTextLine()
		{
			this.OnInvalidOperation(PdfContentOperator.T_star);
		}

		/// <summary>
		/// Text positioning and text-showing operators produce no format data.
		/// </summary>
		public void ShowText(
			PdfEncodedContentString @string)
		{
			this.OnInvalidOperation(PdfContentOperator.Tj);
		}

		public void ShowTextLine(
			PdfEncodedContentString @string)
		{
			this.OnInvalidOperation(PdfContentOperator._apos);
		}

		public void ShowTextLine(
			double wordSpace,
			double charSpace,
			PdfEncodedContentString @string)
		{
			this.OnInvalidOperation(PdfContentOperator._quot);
		}

		public void ShowKernedText(
			PdfEncodedContentString @string)
		{
			this.OnInvalidOperation(PdfContentOperator.TJ);
		}

		public void SetGlyphWidth(
			PdfPoint displacement)
		{
			this.OnInvalidOperation(PdfContentOperator.d0);
		}

		public void SetGlyphWidth(
			PdfPoint displacement,
			PdfPoint lowerLeft,
			PdfPoint upperRight)
		{
			this.OnInvalidOperation(PdfContentOperator.d1);
		}

		public void SetLineColorSpace(
			PdfColorSpace colorSpace)
		{
			PdfFormatHelper.SetStrokeColorSpace(this, colorSpace, true);
		}

		public void SetFillColorSpace(
			PdfColorSpace colorSpace)
		{
			PdfFormatHelper.SetFillColorSpace(this, colorSpace, true);
		}

		/// <summary>
		/// Operand lists are wrapped in a PdfColorValue with no pattern. The colour space is
		/// whatever an earlier CS or cs operator set through the helper.
		/// </summary>
		public void SetLineColor(
			IList<double> value)
		{
			PdfFormatHelper.SetStrokeColorValue(this,
				PdfColorValue.Create(value, (PdfPattern)null, false), true);
		}

		public void SetLineColor(
			IList<double> value,
			PdfPattern pattern)
		{
			PdfFormatHelper.SetStrokeColorValue(this,
				PdfColorValue.Create(value, pattern, false), true);
		}

		public void SetFillColor(
			IList<double> value)
		{
			PdfFormatHelper.SetFillColorValue(this,
				PdfColorValue.Create(value, (PdfPattern)null, false), true);
		}

		public void SetFillColor(
			IList<double> value,
			PdfPattern pattern)
		{
			PdfFormatHelper.SetFillColorValue(this,
				PdfColorValue.Create(value, pattern, false), true);
		}

		/// <summary>
		/// The single-operand form is the gray operator, so it sets both the DeviceGray space and
		/// the value in one step.
		/// </summary>
		public void SetLineColor(
			double gray)
		{
			PdfFormatHelper.SetStrokeColor(this,
				new PdfColor(
					PdfDeviceGrayColorSpace.Instance,
					new PdfColorValue1(gray)),
				true);
		}

		public void SetFillColor(
			double gray)
		{
			PdfFormatHelper.SetFillColor(this,
				new PdfColor(
					PdfDeviceGrayColorSpace.Instance,
					new PdfColorValue1(gray)),
				true);
		}

		/// <summary>
		/// The three-operand form creates a DeviceRGB colour.
		/// </summary>
		public void SetLineColor(
			double r,
			double g,
			double b)
		{
			PdfFormatHelper.SetStrokeColor(this,
				new PdfColor(
					PdfDeviceRGBColorSpace.Instance,
					new PdfColorValue3(r, g, b)),
				true);
		}

		public void SetFillColor(
			double r,
			double g,
			double b)
		{
			PdfFormatHelper.SetFillColor(this,
				new PdfColor(
					PdfDeviceRGBColorSpace.Instance,
					new PdfColorValue3(r, g, b)),
				true);
		}

		/// <summary>
		/// The four-operand form creates a DeviceCMYK colour.
		/// </summary>
		public void SetLineColor(
			double c,
			double m,
			double y,
			double k)
		{
			PdfFormatHelper.SetStrokeColor(this,
				new PdfColor(
					PdfDeviceCMYKColorSpace.Instance,
					new PdfColorValue4(c, m, y, k)),
				true);
		}

		public void SetFillColor(
			double c,
			double m,
			double y,
			double k)
		{
			PdfFormatHelper.SetFillColor(this,
				new PdfColor(
					PdfDeviceCMYKColorSpace.Instance,
					new PdfColorValue4(c, m, y, k)),
				true);
		}

		/// <summary>
		/// Shadings, inline images, XObjects, marked content and compatibility sections contribute
		/// nothing.
		/// </summary>
		public void Paint(
			PdfShading shading)
		{
			this.OnInvalidOperation(PdfContentOperator.sh);
		}

		public void PaintInline(
			PdfImage image)
		{
			this.OnInvalidOperation(PdfContentOperator.BI);
		}

		public void Paint(
			PdfExternalObject externalObject)
		{
			this.OnInvalidOperation(PdfContentOperator.Do);
		}

		public void MarkContentPoint(
			PdfContentMarkTag tag)
		{
			this.OnInvalidOperation(PdfContentOperator.MP);
		}

		public void MarkContentPoint(
			PdfContentMarkTag tag,
			PdfContentMarkProperties properties)
		{
			this.OnInvalidOperation(PdfContentOperator.DP);
		}

		public void BeginMarkedContent(
			PdfContentMarkTag tag)
		{
			this.OnInvalidOperation(PdfContentOperator.BMC);
		}

		public void BeginMarkedContent(
			PdfContentMarkTag tag,
			PdfContentMarkProperties properties)
		{
			this.OnInvalidOperation(PdfContentOperator.BDC);
		}

		public void EndMarkedContent()
		{
			this.OnInvalidOperation(PdfContentOperator.EMC);
		}

		public void BeginCompatibilitySection()
		{
			this.OnInvalidOperation(PdfContentOperator.BX);
		}

		public void EndCompatibilitySection()
		{
			this.OnInvalidOperation(PdfContentOperator.EX);
		}

		/// <summary>
		/// Delegates to subscribers: returns null when nobody is subscribed, otherwise whatever
		/// LineInfo a handler placed in the event args, which may also be null.
		/// </summary>
		public PdfStreamLineInfo LineInfo
		{
			get
			{
				if (this.LineInfoRequested == null)
					return null;

				var eventArgs = new PdfStreamLineInfoRequestedEventArgs();
				this.LineInfoRequested(this, eventArgs);
				return eventArgs.LineInfo;
			}
		}
		public event EventHandler<PdfStreamLineInfoRequestedEventArgs>
			LineInfoRequested;

		public event EventHandler
			DisposeRequested;

		public void InvalidOperation(
			PdfBasicContentOperation operation,
			PdfInvalidContentOperationInfo details)
		{
			// Recovers from exactly one case: a Tf whose font-name operand (index 0) could not be
			// resolved. Every other invalid operation falls through to the throw.
			if (operation.Operator == PdfContentOperator.Tf &&
				details.Code == PdfInvalidContentOperationCode.InvalidOperandValue &&
				details.OperandIndex == 0)
			{
				string fontName = ((PdfName)operation.Operands[0]).ToString();

				// Looks up the name among the document's non-subset standard fonts first and only
				// then among its system fonts.
				PdfBasicFont font =
					(PdfBasicFont)this.document.GetNotSubsetStandardFont(fontName) ??
					(PdfBasicFont)this.document.GetNotSubsetSystemFont(fontName);

				// The short name "Helv" is retried as the standard Helvetica font when both
				// lookups fail.
				if (font == null && fontName == "Helv")
				{
					font = (PdfBasicFont)this.document.GetNotSubsetStandardFont(
						PdfEnum.GetName(PdfStandardFontName.Helvetica).ToString());
				}

				// If no font was found, the Tf is dropped without an error, and the previous font
				// setting stays in place.
				if (font != null)
				{
					// Operand 1 of Tf is the font size. It is cast to PdfNumber without a check,
					// so a different operand type throws InvalidCastException.
					this.SetTextFont(font, ((PdfNumber)operation.Operands[1]).Value);
				}

				return;
			}

			throw new PdfInvalidContentOperationException(operation, details);
		}

		/// <summary>
		/// Unknown operators, stream breaks and comments are accepted without effect.
		/// </summary>
		public void UnknownOperation(
			string @operator,
			PdfBasicContentOperandList operands)
		{ }

		public void BreakStream()
		{ }

		public void Comment(
			string comment)
		{ }

		/// <summary>
		/// Repeated calls return early, so subscribers are notified only once.
		/// </summary>
		public void Dispose()
		{
			if (this.isDisposed)
				return;

			this.isDisposed = true;

			if (this.DisposeRequested != null)
			{
				this.DisposeRequested(this, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Has an empty body, so any operator routed here leaves the collected format data and the
		/// text matrix unchanged.
		/// </summary>
		private void OnInvalidOperation(
			PdfContentOperator @operator)
		{ }
	}
}
