/*
 * Declares a low-level receiver for content stream operations, where each method is named after
 * one PDF content operator and takes that operator's raw operands. Names such as f_star, T_star,
 * _apos and _quot stand for f*, T*, ' and ", whose characters are not legal C# identifiers.
 * IPdfContentOperationInfo.Execute hands its operand list to one of these contexts, so this
 * operator set tracks PdfContentOperator. The exception is inline images, which arrive whole
 * through InlineImage rather than as BI, ID and EI. InvalidOperation takes the same details type
 * that IPdfContentOperationInfo.Validate returns. UnknownOperation takes a bare operator string
 * with its operands, so malformed or unrecognised input can be passed along beside normal calls.
 */
using System;
using System.Reflection;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Pdf.Content
{
	[Obfuscation]
	internal interface IPdfBasicContentContext : IDisposable
	{
		RalsaLin.Pdf.Objects.IO.Serialization.PdfStreamLineInfo LineInfo { get; }

		/// <summary>
		/// Graphics-state operators keep their raw operand types: J and j take plain ints, where
		/// IPdfContentContext takes the PdfLineCap and PdfLineJoin enums.
		/// </summary>
		void w(double lineWidth);
		void J(int lineCap);
		void j(int lineJoin);
		void M(double miterLimit);
		void d(RalsaLin.Pdf.Objects.PdfArray dashArray, double dashPhase);
		void ri(RalsaLin.Pdf.Objects.PdfName intent);
		void i(double flatness);
		void gs(RalsaLin.Pdf.Objects.PdfName dictName);

		void q();
		void Q();
		/// <summary>
		/// The six matrix numbers a to f come in operand order; IPdfContentContext.ConcatTransform
		/// takes the same six as m11, m12, m21, m22, offsetX and offsetY.
		/// </summary>
		void cm(double a, double b, double c, double d, double e, double f);

		void m(double x, double y);
		void l(double x, double y);
		void c(double x1, double y1, double x2, double y2, double x3, double y3);
		/// <summary>
		/// v and y each take four numbers: their parameter names show that v leaves out the first
		/// control point (x1, y1) and y leaves out the second (x2, y2).
		/// </summary>
		void v(double x2, double y2, double x3, double y3);
		void y(double x1, double y1, double x3, double y3);
		void h();
		void re(double x, double y, double width, double height);

		void S();
		void s();
		void f();
        [Obsolete("Use f instead.")]
        void F();
		void f_star();
		void B();
		void B_star();
		void b();
		void b_star();
		void n();

		void W();
		void W_star();

		void BT();
		void ET();
		void Tc(double charSpace);
		void Tw(double wordSpace);
		void Tz(double scale);
		void TL(double leading);
		void Tf(RalsaLin.Pdf.Objects.PdfName font, double size);
		void Tr(int render);
		void Ts(double rise);
		void Td(double tx, double ty);
		void TD(double tx, double ty);
		void Tm(double a, double b, double c, double d, double e, double f);
		void T_star();
		void Tj(RalsaLin.Pdf.Objects.PdfString @string);
		/// <summary>
		/// _quot also carries aw and ac, the word and character spacing, ahead of the string.
		/// </summary>
		void _apos(RalsaLin.Pdf.Objects.PdfString @string);
		void _quot(double aw, double ac, RalsaLin.Pdf.Objects.PdfString @string);
		void TJ(RalsaLin.Pdf.Objects.PdfArray array);

		void d0(double wx, double wy);
		void d1(double wx, double wy, double llx, double lly, double urx, double ury);

		void CS(RalsaLin.Pdf.Objects.PdfName name);
		void cs(RalsaLin.Pdf.Objects.PdfName name);

		/// <summary>
		/// SC and sc take only component values, while SCN and scn also take a name.
		/// </summary>
		void SC(System.Collections.Generic.IList<double> c);
		void SCN(System.Collections.Generic.IList<double> c, RalsaLin.Pdf.Objects.PdfName name);
		void sc(System.Collections.Generic.IList<double> c);
		void scn(System.Collections.Generic.IList<double> c, RalsaLin.Pdf.Objects.PdfName name);

		void G(double gray);
		void g(double gray);
		void RG(double r, double g, double b);
		void rg(double r, double g, double b);
		void K(double c, double m, double y, double k);
		void k(double c, double m, double y, double k);

		void sh(RalsaLin.Pdf.Objects.PdfName name);
		void InlineImage(RalsaLin.Pdf.Objects.PdfStream inlineImageStream);
		void Do(RalsaLin.Pdf.Objects.PdfName name);

		void MP(RalsaLin.Pdf.Objects.PdfName tag);
		void DP(RalsaLin.Pdf.Objects.PdfName tag, RalsaLin.Pdf.Objects.PdfBasicObject properties);
		void BMC(RalsaLin.Pdf.Objects.PdfName tag);
		void BDC(RalsaLin.Pdf.Objects.PdfName tag, RalsaLin.Pdf.Objects.PdfBasicObject properties);
		void EMC();

		void BX();
		void EX();

        /// <summary>
        /// LineInfoRequested and DisposeRequested are declared exactly the same way on
        /// IPdfContentContext.
        /// </summary>
        event EventHandler<RalsaLin.Pdf.Objects.IO.Serialization.PdfStreamLineInfoRequestedEventArgs> LineInfoRequested;
        event EventHandler DisposeRequested;

        void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details);
        void UnknownOperation(string @operator, PdfBasicContentOperandList operands);

        void BreakStream();
        void Comment(string comment);
	}
}
