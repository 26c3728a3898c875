/*
 * Declares the contracts and small value types used to read and produce PDF page content. A
 * PdfContentOperator code identifies a content-stream operator. An IPdfContentOperationInfo
 * validates a raw operand list for it and executes it against an IPdfBasicContentContext, whose
 * methods are named after the operators and take operands as they appear in the stream.
 * IPdfContentContext offers the same operations with typed, resolved arguments such as fonts,
 * color spaces, patterns and images. IPdfContentFormatProvider exposes the graphics state as typed
 * properties, and the remaining enums classify characters, elements, format groups, categories and
 * actions for operations.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Annotations;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Compliance;
using RalsaLin.Office.Pdf.Content.Creation;
using RalsaLin.Office.Pdf.Content.Debugging;
using RalsaLin.Office.Pdf.Content.Decoding;
using RalsaLin.Office.Pdf.Content.Marked;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Content.Validation;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Basic;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Color;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Compatibility;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Image;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Marked;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Path;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Shading;
using RalsaLin.Office.Pdf.Content.Validation.Operations.Text;
using RalsaLin.Office.Pdf.Content.Validation.Operations.XObject;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;
using RalsaLin.Office.Pdf.Objects.ResourceDictionary;

namespace RalsaLin.Office.Pdf.Content
{
	/// <summary>
	/// Something that holds drawable content. It exposes its transform and area, a clip chosen per
	/// output device, its annotations and resources. GetContent takes format data and a fallback
	/// resource set in addition to the container's own Resources.
	/// </summary>
	internal interface IPdfContentContainer
	{
		PdfMatrix Transform { get; }
		PdfRectangle Area { get; }

		PdfRectangle GetClip(PdfOutputDeviceType outputDevice);
		PdfContent GetContent(PdfContentFormatData formatData, PdfContentResources fallbackResources);

		PdfAnnotationCollection Annotations { get; }
		PdfContentResources Resources { get; }
	}

	/// <summary>
	/// Typed drawing sink with one method per content operation. Arguments are enums, PdfPoint
	/// values and resolved objects (fonts, color spaces, patterns, images, external objects) rather
	/// than the names and numbers of IPdfBasicContentContext.
	/// </summary>
	internal interface IPdfContentContext : IDisposable
	{
		void SetLineWidth(double lineWidth);
		void SetLineCap(PdfLineCap lineCap);
		void SetLineJoin(PdfLineJoin lineJoin);
		void SetLineMiterLimit(double miterLimit);
		void SetLineDashPattern(PdfLineDashPattern dashPattern);
		void SetColorRenderingIntent(PdfColorRenderingIntent intent);
		void SetLineFlatness(double flatness);
		void SetGraphicsState(PdfGraphicsState state);

		void SaveGraphicsState();
		void RestoreGraphicsState();

		/// <summary>
		/// Arguments follow the cm operand order a b c d e f. For example, 1 0 0 1 72 72 is a pure
		/// translation by 72 units in x and y.
		/// </summary>
		void ConcatTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY);

		void BeginSubpath(PdfPoint startPoint);

		void AppendLine(PdfPoint endPoint);
		void AppendBezier(PdfPoint controlPoint1, PdfPoint controlPoint2, PdfPoint endPoint);
		/// <summary>
		/// Matches the v operator: the first control point is the current point, so only the second
		/// control point and the end point are passed.
		/// </summary>
		void AppendBezier1(PdfPoint controlPoint2, PdfPoint endPoint);
		/// <summary>
		/// Matches the y operator: the second control point coincides with the end point, so only
		/// the first control point is passed.
		/// </summary>
		void AppendBezier2(PdfPoint controlPoint1, PdfPoint endPoint);
		void CloseSubpath();
		/// <summary>
		/// Matches re: the start corner, then width and height as offsets. For example, (10,20),
		/// 100, 50 spans x 10 to 110 and y 20 to 70.
		/// </summary>
		void AppendRectangle(PdfPoint startPoint, double horizontalOffset, double verticalOffset);

		void StrokePath();
		void CloseStrokePath();
		void FillPath();

		[Obsolete("Use FillPath instead.")]
		void FillPathObsolete();

		/// <summary>
		/// Even-odd variants go with the starred operators f*, B*, b* and W*.
		/// </summary>
		void FillPathEvenOdd();
		void FillStrokePath();
		void FillStrokePathEvenOdd();
		void CloseFillStrokePath();
		void CloseFillStrokePathEvenOdd();
		void EndPath();
		void IntersectClippingPath();
		void IntersectClippingPathEvenOdd();

		void BeginText();
		void EndText();

		void SetTextCharacterSpacing(double charSpace);
		void SetTextWordSpacing(double wordSpace);
		void SetTextHorizontalScaling(double scale);
		void SetTextLeading(double leading);
		void SetTextFont(PdfBasicFont font, double size);
		void SetTextRenderingMode(PdfRenderingMode render);
		void SetTextRise(double rise);
		void BeginTextLine(PdfPoint currentLineOffset);
		/// <summary>
		/// Like BeginTextLine(offset), but it also sets the leading as TD does. The leading becomes
		/// the negated y offset, so an offset of (0,-14) gives leading 14.
		/// </summary>
		void BeginTextLineSetLeading(PdfPoint currentLineOffset);
		void SetTextTransform(double m11, double m12, double m21, double m22, double offsetX, double offsetY);
		/// <summary>
		/// Takes no offset: it moves to the next line using the current leading, as T* does.
		/// </summary>
		void BeginTextLine();
		void ShowText(PdfEncodedContentString @string);
		void ShowTextLine(PdfEncodedContentString @string);
		/// <summary>
		/// Sets word spacing, then character spacing, before moving to the next line and showing
		/// the string, as the " operator does.
		/// </summary>
		void ShowTextLine(double wordSpace, double charSpace, PdfEncodedContentString @string);
		void ShowKernedText(PdfEncodedContentString @string);
		void SetGlyphWidth(PdfPoint displacement);
		/// <summary>
		/// Type 3 glyph metrics. The one-point form matches d0; this form adds the glyph bounding
		/// box, as d1 does.
		/// </summary>
		void SetGlyphWidth(PdfPoint displacement, PdfPoint lowerLeft, PdfPoint upperRight);

		void SetLineColorSpace(PdfColorSpace colorSpace);
		void SetFillColorSpace(PdfColorSpace colorSpace);
		/// <summary>
		/// Line overloads set the stroking color and Fill overloads the nonstroking color. The
		/// argument count picks the device space: one value is gray, three are RGB, four are CMYK.
		/// The IList forms apply to the current color space, and the pattern forms add a pattern.
		/// </summary>
		void SetLineColor(IList<double> value);
		void SetLineColor(IList<double> value, PdfPattern pattern);
		void SetFillColor(IList<double> value);
		void SetFillColor(IList<double> value, PdfPattern pattern);
		void SetLineColor(double gray);
		void SetFillColor(double gray);
		void SetLineColor(double r, double g, double b);
		void SetFillColor(double r, double g, double b);
		void SetLineColor(double c, double m, double y, double k);
		void SetFillColor(double c, double m, double y, double k);

		void Paint(PdfShading shading);
		/// <summary>
		/// An inline image arrives as one PdfImage with no resource name, unlike the
		/// external-object overload of Paint.
		/// </summary>
		void PaintInline(PdfImage image);
		void Paint(PdfExternalObject externalObject);

		void MarkContentPoint(PdfContentMarkTag tag);
		void MarkContentPoint(PdfContentMarkTag tag, PdfContentMarkProperties properties);
		void BeginMarkedContent(PdfContentMarkTag tag);
		void BeginMarkedContent(PdfContentMarkTag tag, PdfContentMarkProperties properties);
		void EndMarkedContent();

		void BeginCompatibilitySection();
		void EndCompatibilitySection();

		PdfStreamLineInfo LineInfo { get; }
		event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;

		event EventHandler DisposeRequested;

		/// <summary>
		/// Reporting hooks shared with the basic context. They cover an invalid operation with its
		/// details, an unknown operator with its raw operands, a request to break the stream, and
		/// comment text.
		/// </summary>
		void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details);
		void UnknownOperation(string @operator, PdfBasicContentOperandList operands);
		void BreakStream();
		void Comment(string comment);
	}

	/// <summary>
	/// Low-level sink whose method names match PDF content operators and whose parameters take
	/// operands as read. Resources are still PdfName keys (gs, Tf, cs, sh, Do), and line cap, line
	/// join and render mode are plain ints rather than enums.
	/// </summary>
	internal interface IPdfBasicContentContext : IDisposable
	{
        // General graphics state
        void w(double lineWidth);
        void J(int lineCap);
        void j(int lineJoin);
        void M(double miterLimit);
        /// <summary>
        /// Takes the dash array and phase as found in the stream. For example, [3 2] 0 gives 3-unit
        /// dashes with 2-unit gaps.
        /// </summary>
        void d(PdfArray dashArray, double dashPhase);
        void ri(PdfName intent);
        void i(double flatness);
        void gs(PdfName dictName);

        // Special graphics state
        void q();
        void Q();
        void cm(double a, double b, double c, double d, double e, double f);

        // Path construction
        void m(double x, double y);
        void l(double x, double y);
        void c(double x1, double y1, double x2, double y2, double x3, double y3);
        /// <summary>
        /// v and y are the short Bézier forms. IPdfContentContext exposes them as AppendBezier1 and
        /// AppendBezier2.
        /// </summary>
        void v(double x2, double y2, double x3, double y3);
        void y(double x1, double y1, double x3, double y3);
        void h();
        void re(double x, double y, double width, double height);

        // Path painting
        void S();
        void s();
        void f();
        [Obsolete("Use f instead.")]
        void F();
        /// <summary>
        /// C# identifiers can't contain '*' or quotes, so f*, B*, b*, W* and T* get a _star suffix,
        /// and ' and " become _apos and _quot.
        /// </summary>
        void f_star();
        void B();
        void B_star();
        void b();
        void b_star();
        void n();

        // Clipping path
        void W();
        void W_star();

        // Text objects
        void BT();
        void ET();

        // Text state
        void Tc(double charSpace);
        void Tw(double wordSpace);
        void Tz(double scale);
        void TL(double leading);
        void Tf(PdfName font, double size);
        void Tr(int render);
        void Ts(double rise);

        // Text positioning
        void Td(double tx, double ty);
        void TD(double tx, double ty);
        void Tm(double a, double b, double c, double d, double e, double f);
        void T_star();

        // Text showing
        void Tj(PdfString @string);
        void _apos(PdfString @string);
        void _quot(double aw, double ac, PdfString @string);
        /// <summary>
        /// Takes an array that mixes strings with numeric position adjustments between them.
        /// </summary>
        void TJ(PdfArray array);

        // Type3 fonts
        void d0(double wx, double wy);
        /// <summary>
        /// d1 adds the bounding-box corners llx, lly, urx and ury to the glyph width given by d0.
        /// </summary>
        void d1(double wx, double wy, double llx, double lly, double urx, double ury);

        // Color
        void CS(PdfName name);
        void cs(PdfName name);
        void SC(IList<double> c);
        /// <summary>
        /// SCN and scn take a pattern name as well as components, in line with the pattern
        /// overloads of SetLineColor and SetFillColor.
        /// </summary>
        void SCN(IList<double> c, PdfName name);
        void sc(IList<double> c);
        void scn(IList<double> c, PdfName name);
        void G(double gray);
        void g(double gray);
        void RG(double r, double g, double b);
        void rg(double r, double g, double b);
        void K(double c, double m, double y, double k);
        void k(double c, double m, double y, double k);

        // Shading patterns
        void sh(PdfName name);

        // Inline images
        void InlineImage(PdfStream inlineImageStream);

        // XObjects
        void Do(PdfName name);

        // Marked content
        void MP(PdfName tag);
        /// <summary>
        /// DP and BDC pass their properties as a PdfBasicObject, which can be an inline dictionary
        /// or a resource name.
        /// </summary>
        void DP(PdfName tag, PdfBasicObject properties);
        void BMC(PdfName tag);
        void BDC(PdfName tag, PdfBasicObject properties);
        void EMC();

        // Compatibility
        void BX();
        void EX();

		PdfStreamLineInfo LineInfo { get; }
		event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;

		event EventHandler DisposeRequested;

		void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details);
		void UnknownOperation(string @operator, PdfBasicContentOperandList operands);
		void BreakStream();
		void Comment(string comment);
	}

	/// <summary>
	/// Adds read access to the current text matrix for contexts that validate content.
	/// </summary>
	internal interface IPdfValidatingExtendedContentContext
	{
		PdfMatrix TextTransform { get; }
	}

	internal interface IPdfContentFormatDataProvider : IPdfDocumentProvider
	{
		PdfContentFormatData FormatData { get; set; }
		void SetFormatDataField(PdfContentFormatData value);
	}

	/// <summary>
	/// Exposes the graphics state piece by piece. Each group except clipping has a write-only
	/// setter that takes the whole group's format data, plus get/set properties for individual
	/// entries.
	/// </summary>
	internal interface IPdfContentFormatProvider : IPdfContentFormatDataProvider, IPdfDocumentProvider
	{
		PdfContentFormatData ContentFormatData { set; }

		#region Path, Shading and Image

		PdfFillFormatData FillData { set; }
		bool FillIsApplied { get; set; }
		PdfColor FillColor { get; set; }
		double FillOpacity { get; set; }
		PdfFillRule FillRule { get; set; }

		PdfStrokeFormatData StrokeData { set; }
		bool StrokeIsApplied { get; set; }
		PdfColor StrokeColor { get; set; }
		double StrokeOpacity { get; set; }
		double StrokeWidth { get; set; }
		PdfLineCap StrokeLineCap { get; set; }
		PdfLineJoin StrokeLineJoin { get; set; }
		double StrokeMiterLimit { get; set; }
		PdfLineDashPattern StrokeDashPattern { get; set; }
		bool StrokeIsAdjusted { get; set; }

		#endregion

		#region Text

		PdfTextFormatData TextData { set; }
		bool TextIsFilled { get; set; }
		bool TextIsStroked { get; set; }
		bool TextIsClipped { get; set; }

		/// <summary>
		/// TextFont is read-only. Font and size change together through TextSetFont and are read
		/// together through TextGetFont, with the size as an out parameter.
		/// </summary>
		PdfFont TextFont { get; }
		PdfBasicFont TextGetFont(out double size);
		void TextSetFont(PdfBasicFont font, double size);

		double TextCharacterSpacing { get; set; }
		double TextWordSpacing { get; set; }
		double TextHorizontalScaling { get; set; }
		double TextLeading { get; set; }
		double TextRise { get; set; }
		bool TextKnockout { get; set; }

		#endregion

		#region Clipping Path

		bool ClipIsApplied { get; set; }
		PdfFillRule ClipRule { get; set; }

		#endregion

		#region Device-independent

        PdfDeviceIndependentFormatData DeviceIndependentData { set; }
		PdfColorRenderingIntent DeviceIndependentRenderingIntent { get; set; }
		PdfBasicObject DeviceIndependentBlendMode { get; set; }
		PdfBasicObject DeviceIndependentSoftMask { get; set; }
		bool DeviceIndependentAlphaSource { get; set; }
		PdfName DeviceIndependentBlackPointCompensation { get; set; }
		
		#endregion
		
		#region Device-dependent

		PdfDeviceDependentFormatData DeviceDependentData { set; }
		bool DeviceDependentOverprintFill { get; set; }
		bool DeviceDependentOverprintStroke { get; set; }
		int DeviceDependentOverprintMode { get; set; }
		PdfBasicObject DeviceDependentBlackGeneration { get; set; }
		PdfBasicObject DeviceDependentUndercolorRemoval { get; set; }
		PdfBasicObject DeviceDependentTransfer { get; set; }
		PdfBasicObject DeviceDependentHalftone { get; set; }
		/// <summary>
		/// Nullable, so an unset halftone origin is distinct from the point (0,0).
		/// </summary>
		PdfPoint? DeviceDependentHalftoneOrigin { get; set; }
		double DeviceDependentFlatness { get; set; }
		double DeviceDependentSmoothness { get; set; }

		#endregion
	}

	/// <summary>
	/// A drawable object with a size. Both methods take the transform by ref, so either can change
	/// the caller's matrix.
	/// </summary>
	internal interface IPdfContentObject
	{
		PdfSize Size { get; }

		void AdjustTransform(ref PdfMatrix transform);
		void Draw(PdfContentGroup content, ref PdfMatrix transform);
	}

	/// <summary>
	/// Describes one operator: its code, its category and a Page value. Validate inspects a raw
	/// operand list and returns a PdfInvalidContentOperationInfo; Execute applies the operands to
	/// an IPdfBasicContentContext.
	/// </summary>
	internal interface IPdfContentOperationInfo
	{
		PdfContentOperator Operator { get; }
		PdfContentOperatorCategory Category { get; }
		int Page { get; }

		PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands);
		void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context);
	}

	/// <summary>
	/// Resources come read-only from the base interface, and SetResources is the way to write them.
	/// Contents can be both read and replaced.
	/// </summary>
	internal interface IPdfContentProvider : IPdfContentResourcesProvider
	{
		PdfBasicContainer Contents { get; set; }
		bool IsSelfContained { get; }
		bool CanBreak { get; }
		bool HasInheritedResources { get; }
		PdfDocument Document { get; }
		PdfContentEditMode EditMode { get; }

		void SetResources(PdfContentResources value);
	}

	internal interface IPdfContentResourcesProvider
	{
		PdfContentResources Resources { get; }
	}

	/// <summary>
	/// Equals and GetHashCode take PdfBasicObject values, giving the same shape as an equality
	/// comparer for this entry's values. The other methods move the entry's value between a
	/// PdfGraphicsState, a format-data provider and a PdfContentFormat.
	/// </summary>
	internal interface IPdfGraphicsStateEntryInfo
	{
		PdfDictionaryEntryInfo EntryInfo { get; }

		void SetFormatDataValue(IPdfContentFormatDataProvider provider, PdfGraphicsState state);
		PdfBasicObject GetFormatValue(PdfContentFormat format);
		void SetFormatValue(PdfContentFormat format, PdfBasicObject value);

		bool Equals(PdfBasicObject x, PdfBasicObject y);
		int GetHashCode(PdfBasicObject obj);
	}

	/// <summary>
	/// Uses byte as its underlying type. Defined is 0.
	/// </summary>
	internal enum PdfContentCharStatus : byte
	{
		Defined,
		Undefined,
		Invalid,
	}

	/// <summary>
	/// Because Status defaults to Defined (0), a default-constructed PdfContentChar counts as
	/// defined.
	/// </summary>
	internal struct PdfContentChar
	{
		internal ByteArraySegment Code;
		internal int Id;
		internal PdfContentCharStatus Status;
		internal double PositionAdjustment;
		internal double Displacement;
		internal PdfPoint PositionVector;
		internal int UnicodeLength;
	}

	/// <summary>
	/// The Description attributes hold readable labels for the states. PageDescriptionLevel is 0
	/// and so the default.
	/// </summary>
	internal enum PdfContentContextState
	{
		[System.ComponentModel.Description("Page description level")]
		PageDescriptionLevel,

		[System.ComponentModel.Description("Type 3 font header")]
		Type3FontHeader,

		[System.ComponentModel.Description("Text object")]
		TextObject,

		[System.ComponentModel.Description("Path object")]
		PathObject,

		[System.ComponentModel.Description("Clipping path object")]
		ClippingPathObject,
	}

	internal enum PdfContentEditMode
	{
		None,
		Explicit,
		Implicit,
	}

	internal enum PdfContentElementType
	{
		Text,
		Path,
		Image,
		Form,
		Shading,
		Group,
		Mark,
	}

	/// <summary>
	/// Device = 16 | 32 = 48, and All = 2 | 4 | 8 | 48 = 62. Opacity (1) is outside All, so a test
	/// against All does not cover it.
	/// </summary>
	[Flags]
	internal enum PdfContentFormatTypes
	{
		None = 0,
		Opacity = (1 << 0),
		Fill = (1 << 1),
		Stroke = (1 << 2),
		Text = (1 << 3),
		DeviceIndependent = (1 << 4),
		DeviceDependent = (1 << 5),

		Device = DeviceIndependent | DeviceDependent,
		All = Fill | Stroke | Text | Device,
	}

	/// <summary>
	/// Execute is 0 and so the default action.
	/// </summary>
	internal enum PdfContentOperationAction
	{
		Execute,
		Postpone,
		Report,
		Skip,
	}

	/// <summary>
	/// Each code packs up to three ASCII characters, with the first character in the low byte.
	/// Single-character operators equal their character code (w = 119), and cm = 'c' | 'm' &lt;&lt;
	/// 8 = 0x6D63. Every later character is nonzero, so multi-character codes never equal
	/// single-character ones.
	/// </summary>
	internal enum PdfContentOperator
	{
        #region Graphics state

        // General
        w = ((int)'w'),
        J = ((int)'J'),
        j = ((int)'j'),
        M = ((int)'M'),
        d = ((int)'d'),
        ri = ((((int)'r') | (((int)'i') << 8))),
        i = ((int)'i'),
        gs = ((((int)'g') | (((int)'s') << 8))),

        // Special
        q = ((int)'q'),
        Q = ((int)'Q'),
        cm = ((((int)'c') | (((int)'m') << 8))),

        #endregion

        #region Path

        // Construction
        m = ((int)'m'),
        l = ((int)'l'),
        c = ((int)'c'),
        v = ((int)'v'),
        y = ((int)'y'),
        h = ((int)'h'),
        re = ((((int)'r') | (((int)'e') << 8))),

        // Painting
        S = ((int)'S'),
        s = ((int)'s'),
        f = (((int)'f')),
        [Obsolete("Use f instead.")]
        F = (((int)'F')),
        f_star = ((((int)'f') | (((int)'*') << 8))),
        B = ((int)'B'),
        B_star = ((((int)'B') | (((int)'*') << 8))),
        b = ((int)'b'),
        b_star = ((((int)'b') | (((int)'*') << 8))),
        n = ((int)'n'),

        // Clipping
        W = ((int)'W'),
        W_star = ((((int)'W') | (((int)'*') << 8))),

        #endregion

        #region Text

        // Object
        BT = ((((int)'B') | (((int)'T') << 8))),
        ET = ((((int)'E') | (((int)'T') << 8))),

        // State
        Tc = ((((int)'T') | (((int)'c') << 8))),
        Tw = ((((int)'T') | (((int)'w') << 8))),
        Tz = ((((int)'T') | (((int)'z') << 8))),
        TL = ((((int)'T') | (((int)'L') << 8))),
        Tf = ((((int)'T') | (((int)'f') << 8))),
        Tr = ((((int)'T') | (((int)'r') << 8))),
        Ts = ((((int)'T') | (((int)'s') << 8))),

        // Positioning
        Td = ((((int)'T') | (((int)'d') << 8))),
        TD = ((((int)'T') | (((int)'D') << 8))),
        Tm = ((((int)'T') | (((int)'m') << 8))),
        T_star = ((((int)'T') | (((int)'*') << 8))),

        // Showing
        Tj = ((((int)'T') | (((int)'j') << 8))),
        /// <summary>
        /// ' and " are single-character operators, so their codes are 39 and 34.
        /// </summary>
        _apos = ('\''),
        _quot = ('\"'),
        TJ = ((((int)'T') | (((int)'J') << 8))),

        #endregion

        #region Type 3 font

        d0 = ((((int)'d') | (((int)'0') << 8))),
        d1 = ((((int)'d') | (((int)'1') << 8))),

        #endregion

        #region Color

        CS = ((((int)'C') | (((int)'S') << 8))),
        cs = ((((int)'c') | (((int)'s') << 8))),
        SC = ((((int)'S') | (((int)'C') << 8))),
        /// <summary>
        /// A third character goes in bits 16 to 23. SCN = 0x4E4353 therefore differs from SC =
        /// 0x4353 only in that byte.
        /// </summary>
        SCN = ((((int)'S') | (((int)'C') << 8)) | (((int)'N') << 16)),
        sc = ((((int)'s') | (((int)'c') << 8))),
        scn = ((((int)'s') | (((int)'c') << 8)) | (((int)'n') << 16)),
        G = ((int)'G'),
        g = ((int)'g'),
        RG = ((((int)'R') | (((int)'G') << 8))),
        rg = ((((int)'r') | (((int)'g') << 8))),
        K = ((int)'K'),
        k = ((int)'k'),

        #endregion

        #region Shading pattern

        sh = ((((int)'s') | (((int)'h') << 8))),

        #endregion

        #region Inline image

        /// <summary>
        /// BI, ID and EI delimit an inline image, while IPdfBasicContentContext receives the whole
        /// image in a single InlineImage call.
        /// </summary>
        BI = ((((int)'B') | (((int)'I') << 8))),
        ID = ((((int)'I') | (((int)'D') << 8))),
        EI = ((((int)'E') | (((int)'I') << 8))),

        #endregion

        #region XObject

        Do = ((((int)'D') | (((int)'o') << 8))),

        #endregion

        #region Marked content

        MP = ((((int)'M') | (((int)'P') << 8))),
        DP = ((((int)'D') | (((int)'P') << 8))),
        BMC = ((((int)'B') | (((int)'M') << 8)) | (((int)'C') << 16)),
        BDC = ((((int)'B') | (((int)'D') << 8)) | (((int)'C') << 16)),
        EMC = ((((int)'E') | (((int)'M') << 8)) | (((int)'C') << 16)),

        #endregion

        #region Compatibility

        BX = ((((int)'B') | (((int)'X') << 8))),
        EX = ((((int)'E') | (((int)'X') << 8))),

        #endregion
	}

	/// <summary>
	/// The categories follow the same grouping as the regions of PdfContentOperator, from graphics
	/// state through compatibility.
	/// </summary>
	internal enum PdfContentOperatorCategory
	{
		GeneralGraphicsState,
		SpecialGraphicsState,
		PathConstruction,
		PathPainting,
		ClippingPaths,
		TextObjects,
		TextState,
		TextPositioning,
		TextShowing,
		Type3Fonts,
		Color,
		ShadingPatterns,
		InlineImages,
		XObjects,
		MarkedContent,
		Compatibility,
	}

	/// <summary>
	/// NonzeroWindingNumber is 0 and so the default. EvenOdd goes with the starred painting and
	/// clipping operators.
	/// </summary>
	internal enum PdfFillRule
	{
		NonzeroWindingNumber,
		EvenOdd,
	}

	/// <summary>
	/// Installable is 0, so it means no bit is set, and HasFlag(Installable) is true for every
	/// value. The other members are separate bits: 2, 4, 8, 256 and 512.
	/// </summary>
	[Flags]
	internal enum PdfFontEmbeddingRights
	{
		Installable = 0,
		RestrictedLicense = (1 << 1),
		PreviewAndPrint = (1 << 2),
		Editable = (1 << 3),
		NoSubsetting = (1 << 8),
		BitmapsOnly = (1 << 9),
	}

	/// <summary>
	/// Starts at 1, so 0 is not a named stretch. Normal is 5, the middle of nine steps.
	/// </summary>
	[System.Reflection.Obfuscation]
	internal enum PdfFontStretch
	{
		UltraCondensed = 1,
		ExtraCondensed,
		Condensed,
		SemiCondensed,
		Normal,
		SemiExpanded,
		Expanded,
		ExtraExpanded,
		UltraExpanded,
	}

	internal enum PdfFontStyle
	{
		Normal,
		Oblique,
		Italic,
	}

	/// <summary>
	/// Weights use the 100 to 900 scale, with Normal at 400 and Bold at 700. 0 is not a named
	/// value.
	/// </summary>
	internal enum PdfFontWeight
	{
		Thin = 100,
		ExtraLight = 200,
		Light = 300,
		Normal = 400,
		Medium = 500,
		SemiBold = 600,
		Bold = 700,
		ExtraBold = 800,
		Black = 900,
	}

	/// <summary>
	/// The first member is 0 and so the default handling.
	/// </summary>
	internal enum PdfInvalidContentOperationAction
	{
		Fix,
		ReportInvalid,
		ThrowException,
	}
}
