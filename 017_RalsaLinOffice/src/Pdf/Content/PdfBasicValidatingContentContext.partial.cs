/*
 * Wraps an IPdfBasicContentContext and checks each content operator against a small state machine
 * before forwarding it to the wrapped context; the states are page level, path, clipping path,
 * text object and Type3 glyph header. Most operator methods ask a Get...OperationAction helper for
 * Execute, Skip, Postpone or Report. Execute updates the tracked state and calls the wrapped
 * context, Skip drops the call, and Report goes through the private InvalidOperation, which either
 * forwards to the wrapped context or throws. Under IgnoreInvalid the helpers repair the stream:
 * they close text objects, open implicit paths and text objects, emit the stored Type3 header, and
 * queue operators that arrive inside an open path until a painting operator finishes it and they
 * can be replayed. Nesting counters, the last path points and operators and the last text matrix
 * are shared by all operators, and Dispose uses them to close whatever is still open before
 * disposing the wrapped context.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office;
using RalsaLin.Office.Pdf;
using RalsaLin.Office.Pdf.Content.Matrices;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content
{
	/// <summary>
	/// Implements IDisposable because disposal is where a still-open path, text object, Type3
	/// header or nesting level is finished or reported before the wrapped context is disposed;
	/// skipping Dispose skips all of that.
	/// </summary>
	internal sealed class PdfBasicValidatingContentContext : IPdfBasicContentContext, IDisposable
	{
		/// <summary>
		/// Wrapped context that receives every operation this class lets through; it also receives
		/// reports through InvalidOperation and is disposed at the end of Dispose.
		/// </summary>
		private readonly IPdfBasicContentContext context;
		/// <summary>
		/// Resource lookup for gs and Do; under IgnoreInvalid gs also replaces a graphics state
		/// entry here, so the change is made on this shared resources object.
		/// </summary>
		private readonly PdfContentResources resources;
		/// <summary>
		/// Chooses how a misplaced or forbidden operator is handled: IgnoreInvalid makes the state
		/// helpers repair or drop it, ReportInvalid sends it to the wrapped context's
		/// InvalidOperation, and any other value makes InvalidOperation throw
		/// PdfInvalidContentOperationException.
		/// </summary>
		private readonly PdfInvalidContentOperationAction invalidOperationAction;
		/// <summary>
		/// Optional; it is read only at ET to capture the text transform. When it is null, the
		/// captured matrix is null, so a later implicit text object starts without Td or Tm.
		/// </summary>
		private readonly IPdfValidatingExtendedContentContext extendedContext;
		/// <summary>
		/// When false, color operators, sh, graphics states with color entries, and inline or
		/// external images that are not image masks are refused: they are dropped or stripped under
		/// IgnoreInvalid and reported otherwise. d0 and d1 also branch on it.
		/// </summary>
		private readonly bool allowColorOperators;
		/// <summary>
		/// Header operation that is executed to leave the Type3FontHeader state when some other
		/// operator arrives first under IgnoreInvalid; d0 and d1 also look at its operator.
		/// </summary>
		private readonly PdfBasicContentOperation type3FontHeaderOperation;
		/// <summary>
		/// Current position in the content grammar; operator methods move it between page level,
		/// path, clipping path and text object, and d0 or d1 end the Type3 header state.
		/// </summary>
		private PdfContentContextState state;
		/// <summary>
		/// Set by a state helper when an operator arrives inside an open path under IgnoreInvalid.
		/// While it is set, the state helpers (apart from the one for unknown operators) answer
		/// Postpone. ExecutePostponedOperations clears it when a painting operator arrives.
		/// </summary>
		private bool postponeOperations;
		/// <summary>
		/// Makes a second Dispose return at once, so the finishing steps and the wrapped context's
		/// Dispose run only once.
		/// </summary>
		private bool isDisposed;
		/// <summary>
		/// Number of forwarded q operations not yet matched by Q; a Q at depth 0 is refused, and
		/// EndAllOperations unwinds whatever remains.
		/// </summary>
		private int stackDepth;
		/// <summary>
		/// Open BMC/BDC count across all states; an EMC at zero is refused.
		/// </summary>
		private int markedContentDepth;
		/// <summary>
		/// BX nesting count; unknown operators are forwarded only while it is above zero.
		/// </summary>
		private int compatibilityDepth;
		/// <summary>
		/// Share of markedContentDepth opened inside the current text object; ET closes exactly
		/// these before it ends the text object.
		/// </summary>
		private int textMarkedContentDepth;
		/// <summary>
		/// Start point of the current subpath, set by m and re and copied back into the end point
		/// by h; null after ResetLastPath.
		/// </summary>
		private double? lastPathStartX;
		private double? lastPathStartY;
		/// <summary>
		/// Current point after the last path operator; an implicit path start under IgnoreInvalid
		/// moves to it, or to (0,0) when it is null.
		/// </summary>
		private double? lastPathEndX;
		private double? lastPathEndY;
		/// <summary>
		/// Clipping operator of the most recent path, reused when Dispose has to finish a path that
		/// was never painted.
		/// </summary>
		private PdfContentOperator? lastClippingPathOperator;
		/// <summary>
		/// Painting operator of the most recent path; used to finish a dangling path in Dispose,
		/// with n as the fallback when none is remembered since the last reset.
		/// </summary>
		private PdfContentOperator? lastPathPaintingOperator;
		/// <summary>
		/// Text transform captured at the last ET and replayed into an implicitly opened text
		/// object before a text-showing operator. It is cleared by q, sh, Do, inline images,
		/// unknown operators and a new path started at page level.
		/// </summary>
		private PdfMatrix? lastTextMatrix;
		/// <summary>
		/// Operations queued while postponing, in arrival order; the painting operator that
		/// triggers the flush is appended last.
		/// </summary>
		private readonly List<PdfBasicContentOperation> postponedOperations = new List<PdfBasicContentOperation>();
		/// <summary>
		/// Records the action picked by the last color check, or Report just before an
		/// invalid-operation report.
		/// </summary>
		private PdfContentOperationAction currentAction;

		/// <summary>
		/// Only stores its arguments. Passing Type3FontHeader as state makes the first non-header
		/// operator emit type3FontHeaderOperation under IgnoreInvalid, or be reported otherwise.
		/// </summary>
		public PdfBasicValidatingContentContext(IPdfBasicContentContext context, PdfContentResources resources, PdfInvalidContentOperationAction invalidOperationAction = PdfInvalidContentOperationAction.ReportInvalid, IPdfValidatingExtendedContentContext extendedContext = null, bool allowColorOperators = true, PdfContentContextState state = PdfContentContextState.PageDescriptionLevel, PdfBasicContentOperation type3FontHeaderOperation = default(PdfBasicContentOperation))
		{
			{
				this.context = context;
				this.resources = resources;
				this.invalidOperationAction = invalidOperationAction;
				this.extendedContext = extendedContext;
				this.allowColorOperators = allowColorOperators;
				this.type3FontHeaderOperation = type3FontHeaderOperation;
				this.state = state;
			}
		}

		public void w(double lineWidth)
		{
			{
				// The general helper accepts this at page level and inside a text object. Inside
				// an open path under IgnoreInvalid it turns postponing on, so the setting is
				// queued and reaches the wrapped context only after the path is painted.
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.w(lineWidth);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					// Both Postpone and Report land here. The operand is boxed as a PDF number so
					// the queued or reported operation keeps the value, and
					// PostponeOrReportOperation picks the route from the postpone flag.
					PostponeOrReportOperation(PdfContentOperator.w, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(lineWidth));
				}
			}
		}

		public void J(int lineCap)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.J(lineCap);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					// Integer settings are boxed as PDF integers rather than numbers for the queue
					// or the report.
					PostponeOrReportOperation(PdfContentOperator.J, RalsaLin.Office.Pdf.Objects.PdfInteger.Create(lineCap));
				}
			}
		}

		public void j(int lineJoin)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.j(lineJoin);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.j, RalsaLin.Office.Pdf.Objects.PdfInteger.Create(lineJoin));
				}
			}
		}

		public void M(double miterLimit)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.M(miterLimit);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.M, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(miterLimit));
				}
			}
		}

		public void d(PdfArray dashArray, double dashPhase)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.d(dashArray, dashPhase);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.d, dashArray, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(dashPhase));
				}
			}
		}

		public void ri(PdfName intent)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						// The color gate runs only after the state check returns Execute. A color
						// operator met inside an open path is therefore queued first and is judged
						// against allowColorOperators only when it is replayed.
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.ri(intent);
						}
						else
						{
							// Reached only when colors are disallowed and invalidOperationAction
							// is not IgnoreInvalid; GetColorOperatorAction has already set
							// currentAction to Report.
							InvalidColorOperation(PdfContentOperator.ri, intent);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.ri, intent);
				}
			}
		}

		public void i(double flatness)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.i(flatness);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.i, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(flatness));
				}
			}
		}

		public void gs(PdfName dictName)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					PdfGraphicsState graphicsState = null;
					// The graphics state is looked up only when colors are disallowed. With colors
					// allowed, or when the lookup yields null, the name is forwarded unchanged.
					if (!allowColorOperators)
					{
						{
							string message;
							graphicsState = resources.GraphicsStates.Get(dictName, 0, out message);
						}
					}
					if ((allowColorOperators || (graphicsState == null) || !graphicsState.HasColorEntry))
					{
						context.gs(dictName);
						return;
					}
					// Under IgnoreInvalid, a state with color entries is replaced in the resources
					// by the result of CloneWithoutColorEntries before forwarding, so the wrapped
					// context still receives gs with the same name.
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						resources.GraphicsStates.Replace(dictName, graphicsState.CloneWithoutColorEntries());
						context.gs(dictName);
						return;
					}
					else
					{
						// Otherwise the gs is refused with its own message and never reaches the
						// wrapped context.
						currentAction = PdfContentOperationAction.Report;
						InvalidColorOperation(PdfContentOperator.gs, "The graphics state contains color-related entries that are not allowed.", dictName);
						return;
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.gs, dictName);
				}
			}
		}

		public void q()
		{
			{
				// q must run at page level; inside a text object under IgnoreInvalid, the helper
				// first emits ET, so the save never lands inside text.
				var action = GetPageDescriptionLevelOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Nesting is counted before forwarding. The remembered path and text are
					// dropped so that implicit path or text starts do not carry anything from
					// before the save into the new level.
					stackDepth++;
					ResetLastPath();
					ResetLastText();
					context.q();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.q);
				}
			}
		}

		public void Q()
		{
			{
				var action = GetPageDescriptionLevelOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Only a Q that matches an earlier q is forwarded; under IgnoreInvalid an
					// unmatched one is dropped without a report, which keeps the forwarded q/Q
					// pairs balanced.
					if ((stackDepth > 0))
					{
						stackDepth--;
						context.Q();
					}
					else
					{
						if ((invalidOperationAction != PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidEndOperation(PdfContentOperator.Q, PdfContentOperator.q);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Q);
				}
			}
		}

		public void cm(double a, double b, double c, double d, double e, double f)
		{
			{
				// Same page-level rule as q: under IgnoreInvalid, a cm inside a text object ends
				// the text object first, and one inside a path is queued.
				var action = GetPageDescriptionLevelOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.cm(a, b, c, d, e, f);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.cm, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(a), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(b), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(c), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(d), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(e), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(f));
				}
			}
		}

		public void m(double x, double y)
		{
			{
				// Starting a path is accepted at page level and inside an open path. Inside a text
				// object under IgnoreInvalid the helper emits ET first, and after a clipping
				// operator it postpones.
				var action = GetBeginPathConstructionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Only the first m of a path changes the state and forgets the text matrix; a
					// later m inside the same path just starts another subpath.
					if ((state == PdfContentContextState.PageDescriptionLevel))
					{
						state = PdfContentContextState.PathObject;
						ResetLastText();
					}
					// Start and end both become the new point, giving h and implicit path starts a
					// reference; m(3,4) sets both to (3,4).
					lastPathStartX = lastPathEndX = x;
					lastPathStartY = lastPathEndY = y;
					context.m(x, y);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.m, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y));
				}
			}
		}

		public void l(double x, double y)
		{
			{
				// Unlike m, l needs a current path; at page level under IgnoreInvalid the helper
				// first calls m at the last end point, so this l connects from there.
				var action = GetPathConstructionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// The end point tracks where the path now stands for later implicit m calls;
					// the start point stays at the last m.
					lastPathEndX = x;
					lastPathEndY = y;
					context.l(x, y);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.l, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y));
				}
			}
		}

		public void c(double x1, double y1, double x2, double y2, double x3, double y3)
		{
			{
				var action = GetPathConstructionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Only the final point (x3,y3) becomes the remembered current point; the other
					// control points are not kept.
					lastPathEndX = x3;
					lastPathEndY = y3;
					context.c(x1, y1, x2, y2, x3, y3);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.c, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x1), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y1), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x2), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y2), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x3), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y3));
				}
			}
		}

		public void v(double x2, double y2, double x3, double y3)
		{
			{
				var action = GetPathConstructionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// This form also ends at (x3,y3), which becomes the remembered end point.
					lastPathEndX = x3;
					lastPathEndY = y3;
					context.v(x2, y2, x3, y3);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.v, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x2), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y2), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x3), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y3));
				}
			}
		}

		public void y(double x1, double y1, double x3, double y3)
		{
			{
				var action = GetPathConstructionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// As with c and v, (x3,y3) becomes the remembered end point.
					lastPathEndX = x3;
					lastPathEndY = y3;
					context.y(x1, y1, x3, y3);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.y, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x1), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y1), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x3), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y3));
				}
			}
		}

		public void h()
		{
			{
				var action = GetPathConstructionOperationAction();
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					// h returns to the subpath start, so the end point takes the start's value;
					// after m(1,1) l(5,1) h, the end point is (1,1).
					lastPathEndX = lastPathStartX;
					lastPathEndY = lastPathStartY;
					context.h();
				}
				else if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.h);
				}
			}
		}

		public void re(double x, double y, double width, double height)
		{
			{
				// Uses the begin-path helper like m, because re starts a new subpath and can open
				// a path from page level.
				var action = GetBeginPathConstructionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					if ((state == PdfContentContextState.PageDescriptionLevel))
					{
						state = PdfContentContextState.PathObject;
						ResetLastText();
					}
					// Start and end are set to the corner (x,y), so a following h or implicit m
					// refers to that corner, not the opposite one.
					lastPathStartX = lastPathEndX = x;
					lastPathStartY = lastPathEndY = y;
					context.re(x, y, width, height);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.re, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(x), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(width), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(height));
				}
			}
		}

		public void S()
		{
			{
				// Painting is valid only inside a path or clipping path; at page level or in a
				// text object the helper returns Skip under IgnoreInvalid and Report otherwise.
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Painting ends the path object, and the operator is remembered so that
					// Dispose can finish a later unpainted path the same way.
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.S;
					context.S();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					// The painting operator is appended to the queue and the queue is flushed at
					// once: the pending path is painted first, and the queued operations are
					// replayed after it.
					PostponeOperation(PdfContentOperator.S);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					// Report is reached here only while not postponing, so ReportOperation is
					// called directly.
					ReportOperation(PdfContentOperator.S);
				}
			}
		}

		public void s()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.s;
					context.s();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.s);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.s);
				}
			}
		}

		public void f()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.f;
					context.f();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.f);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.f);
				}
			}
		}

		[Obsolete("Use f instead.")]
		public void F()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					// Under IgnoreInvalid, the obsolete F is rewritten to f for the wrapped
					// context and remembered as f; otherwise F is passed through as given.
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.f;
						context.f();
					}
					else
					{
						lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.F;
						context.F();
					}
				}
				else if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.F);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.F);
				}
			}
		}

		public void f_star()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.f_star;
					context.f_star();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					// Queued last, so the flush uses f_star as the operator that paints the
					// pending path.
					PostponeOperation(PdfContentOperator.f_star);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.f_star);
				}
			}
		}

		public void B()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.B;
					context.B();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.B);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.B);
				}
			}
		}

		public void B_star()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.B_star;
					context.B_star();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.B_star);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.B_star);
				}
			}
		}

		public void b()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.b;
					context.b();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.b);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.b);
				}
			}
		}

		public void b_star()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.b_star;
					context.b_star();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.b_star);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.b_star);
				}
			}
		}

		public void n()
		{
			{
				var action = GetPathPaintingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// n ends the path like the other painting operators, and it is also the
					// fallback Dispose uses when no painting operator is remembered.
					state = PdfContentContextState.PageDescriptionLevel;
					lastPathPaintingOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.n;
					context.n();
				}
				else if ((action == PdfContentOperationAction.Postpone))
				{
					PostponeOperation(PdfContentOperator.n);
					ExecutePostponedOperations();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					ReportOperation(PdfContentOperator.n);
				}
			}
		}

		public void W()
		{
			{
				// Clipping is accepted only while a path is open and not yet clipped; a second W
				// or W* on the same path is skipped or reported.
				var action = GetPathClippingOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Clipping does not end the path. The state moves to ClippingPathObject, where
					// further path construction is postponed and a painting operator finishes it.
					state = PdfContentContextState.ClippingPathObject;
					lastClippingPathOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.W;
					context.W();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.W);
				}
			}
		}

		public void W_star()
		{
			{
				var action = GetPathClippingOperationAction();
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					state = PdfContentContextState.ClippingPathObject;
					lastClippingPathOperator = RalsaLin.Office.Pdf.Content.PdfContentOperator.W_star;
					context.W_star();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.W_star);
				}
			}
		}

		public void BT()
		{
			{
				// A BT inside a text object is skipped or reported; elsewhere it follows the
				// page-level rule, so it is queued inside a path.
				var action = GetBeginTextOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Entering a text object drops the remembered path, so a later implicit path
					// start begins at (0,0).
					state = PdfContentContextState.TextObject;
					ResetLastPath();
					context.BT();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.BT);
				}
			}
		}

		public void ET()
		{
			{
				// ET executes only in a text object. Elsewhere it is skipped under IgnoreInvalid,
				// and in the Type3 header state the header is emitted and the ET itself dropped.
				var action = GetEndTextOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Marked content opened inside this text object is closed first. EMC
					// decrements textMarkedContentDepth while the state is still TextObject, so
					// this loop reaches zero.
					while ((textMarkedContentDepth > 0))
					{
						EMC();
					}
					// Captured here and replayed by GetTextPositioningOrShowingOperationAction
					// when a later text-showing operator opens a text object implicitly.
					lastTextMatrix = extendedContext?.TextTransform;
					state = PdfContentContextState.PageDescriptionLevel;
					context.ET();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.ET);
				}
			}
		}

		public void Tc(double charSpace)
		{
			{
				// Text state settings use the general helper, so they are accepted at page level
				// as well as inside a text object.
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Tc(charSpace);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tc, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(charSpace));
				}
			}
		}

		public void Tw(double wordSpace)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Tw(wordSpace);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tw, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wordSpace));
				}
			}
		}

		public void Tz(double scale)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Tz(scale);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tz, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(scale));
				}
			}
		}

		public void TL(double leading)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.TL(leading);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.TL, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(leading));
				}
			}
		}

		public void Tf(PdfName font, double size)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Tf(font, size);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tf, font, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(size));
				}
			}
		}

		public void Tr(int render)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Tr(render);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tr, RalsaLin.Office.Pdf.Objects.PdfInteger.Create(render));
				}
			}
		}

		public void Ts(double rise)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Ts(rise);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Ts, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(rise));
				}
			}
		}

		public void Td(double tx, double ty)
		{
			{
				// Positioning passes false, so an implicitly opened text object does not replay
				// the captured matrix before this operator sets its own position.
				var action = GetTextPositioningOrShowingOperationAction(false);
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Td(tx, ty);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Td, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(tx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(ty));
				}
			}
		}

		public void TD(double tx, double ty)
		{
			{
				var action = GetTextPositioningOrShowingOperationAction(false);
				if ((action == PdfContentOperationAction.Execute))
				{
					context.TD(tx, ty);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.TD, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(tx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(ty));
				}
			}
		}

		public void Tm(double a, double b, double c, double d, double e, double f)
		{
			{
				// Tm is also emitted by this class when a text object is opened implicitly with a
				// captured matrix that is neither identity nor translation.
				var action = GetTextPositioningOrShowingOperationAction(false);
				if ((action == PdfContentOperationAction.Execute))
				{
					context.Tm(a, b, c, d, e, f);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tm, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(a), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(b), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(c), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(d), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(e), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(f));
				}
			}
		}

		public void T_star()
		{
			{
				var action = GetTextPositioningOrShowingOperationAction(false);
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					context.T_star();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.T_star);
				}
			}
		}

		public void Tj(PdfString @string)
		{
			{
				// Showing passes true, so under IgnoreInvalid a Tj at page level opens a text
				// object and restores the matrix captured at the last ET before drawing.
				var action = GetTextPositioningOrShowingOperationAction(true);
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					context.Tj(@string);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Tj, @string);
				}
			}
		}

		public void _apos(PdfString @string)
		{
			{
				var action = GetTextPositioningOrShowingOperationAction(true);
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					context._apos(@string);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator._apos, @string);
				}
			}
		}

		public void _quot(double aw, double ac, PdfString @string)
		{
			{
				var action = GetTextPositioningOrShowingOperationAction(true);
				if ((action == PdfContentOperationAction.Execute))
				{
					context._quot(aw, ac, @string);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator._quot, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(aw), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(ac), @string);
				}
			}
		}

		public void TJ(PdfArray array)
		{
			{
				var action = GetTextPositioningOrShowingOperationAction(true);
				if ((action == PdfContentOperationAction.Execute))
				{
					context.TJ(array);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.TJ, array);
				}
			}
		}

		public void d0(double wx, double wy)
		{
			{
				// d0 and d1 are accepted only in the Type3FontHeader state; anywhere else they are
				// skipped or reported.
				var action = GetType3FontOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// The state leaves the header before the checks below, so even a refused d0
					// ends the header state.
					state = PdfContentContextState.PageDescriptionLevel;
					if (allowColorOperators)
					{
						context.d0(wx, wy);
					}
					else
					{
						// With colors disallowed under IgnoreInvalid, d0 is dropped. If the stored
						// header operation is a d1, it is emitted instead.
						if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							if ((type3FontHeaderOperation.Operator == PdfContentOperator.d1))
							{
								// Passing context rather than this sends the stored operation
								// straight to the wrapped context, past this class's checks, so it
								// does not re-enter d0 or d1 here.
								PdfContentOperationInfoHelper.Execute(context, type3FontHeaderOperation);
							}
						}
						else
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidColorOperation(PdfContentOperator.d0, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wy));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.d0, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wy));
				}
			}
		}

		public void d1(double wx, double wy, double llx, double lly, double urx, double ury)
		{
			{
				var action = GetType3FontOperationAction();
				if ((action == RalsaLin.Office.Pdf.Content.PdfContentOperationAction.Execute))
				{
					// As in d0, the header state ends before any check below.
					state = PdfContentContextState.PageDescriptionLevel;
					if (!allowColorOperators)
					{
						context.d1(wx, wy, llx, lly, urx, ury);
					}
					else
					{
						if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							if ((type3FontHeaderOperation.Operator == PdfContentOperator.d0))
							{
								// The stored header operation goes to the wrapped context
								// directly, without passing through this class.
								PdfContentOperationInfoHelper.Execute(context, type3FontHeaderOperation);
							}
						}
						else
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidColorOperation(PdfContentOperator.d1, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wy), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(llx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(lly), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(urx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(ury));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.d1, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(wy), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(llx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(lly), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(urx), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(ury));
				}
			}
		}

		public void CS(PdfName name)
		{
			{
				// Color-space selection uses the same two-stage gate as ri: state first, then
				// allowColorOperators.
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.CS(name);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.CS, name);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.CS, name);
				}
			}
		}

		public void cs(PdfName name)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.cs(name);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.cs, name);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.cs, name);
				}
			}
		}

		public void SC(IList<double> c)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.SC(c);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.SC, PdfBasicContentOperandList.CreateArrayFromColorants(c));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.SC, PdfBasicContentOperandList.CreateArrayFromColorants(c));
				}
			}
		}

		public void SCN(IList<double> c, PdfName name)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.SCN(c, name);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.SCN, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					// The pattern name travels with the colorants through
					// CreateArrayFromColorantsAndName, so a queued or reported operation keeps
					// both.
					PostponeOrReportOperation(PdfContentOperator.SCN, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
				}
			}
		}

		public void sc(IList<double> c)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.sc(c);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.sc, PdfBasicContentOperandList.CreateArrayFromColorants(c));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.sc, PdfBasicContentOperandList.CreateArrayFromColorants(c));
				}
			}
		}

		public void scn(IList<double> c, PdfName name)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.scn(c, name);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.scn, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.scn, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
				}
			}
		}

		public void G(double gray)
		{
			{
				// Gray, RGB and CMYK operators follow the same two-stage gate; with colors
				// disallowed under IgnoreInvalid, they are dropped with no report.
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.G(gray);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.G, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(gray));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.G, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(gray));
				}
			}
		}

		public void g(double gray)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.g(gray);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.g, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(gray));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.g, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(gray));
				}
			}
		}

		public void RG(double r, double g, double b)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.RG(r, g, b);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.RG, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(r), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(g), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(b));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.RG, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(r), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(g), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(b));
				}
			}
		}

		public void rg(double r, double g, double b)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.rg(r, g, b);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.rg, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(r), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(g), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(b));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.rg, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(r), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(g), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(b));
				}
			}
		}

		public void K(double c, double m, double y, double k)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.K(c, m, y, k);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.K, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(c), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(m), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(k));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.K, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(c), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(m), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(k));
				}
			}
		}

		public void k(double c, double m, double y, double k)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							context.k(c, m, y, k);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.k, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(c), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(m), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(k));
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.k, RalsaLin.Office.Pdf.Objects.PdfNumber.Create(c), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(m), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(y), RalsaLin.Office.Pdf.Objects.PdfNumber.Create(k));
				}
			}
		}

		public void sh(PdfName name)
		{
			{
				// sh uses the page-level helper: under IgnoreInvalid a text object is closed
				// first, and an open path postpones it.
				var action = GetPageDescriptionLevelOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					{
						var colorAction = GetColorOperatorAction();
						if ((colorAction == PdfContentOperationAction.Skip))
						{
						}
						else if ((colorAction == PdfContentOperationAction.Execute))
						{
							// The remembered path and text are dropped only when the shading is
							// actually forwarded.
							ResetLastPath();
							ResetLastText();
							context.sh(name);
						}
						else
						{
							InvalidColorOperation(PdfContentOperator.sh, name);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.sh, name);
				}
			}
		}

		public void InlineImage(PdfStream inlineImageStream)
		{
			{
				// Images follow the page-level rule, so a text object is closed first and an open
				// path postpones them.
				var action = GetPageDescriptionLevelOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// With colors disallowed, only an inline image whose attached PdfImage reports
					// ImageMask is forwarded; any other inline image is refused.
					if ((allowColorOperators || inlineImageStream.Dictionary.GetOrCreateAttachedObject<PdfImage>().ImageMask))
					{
						ResetLastPath();
						ResetLastText();
						context.InlineImage(inlineImageStream);
					}
					else
					{
						// Under IgnoreInvalid the refused image is dropped without a report;
						// otherwise it is reported as BI with the stream as its operand.
						if ((invalidOperationAction != PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidColorOperation(PdfContentOperator.BI, inlineImageStream);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.BI, inlineImageStream);
				}
			}
		}

		public void Do(PdfName name)
		{
			{
				var action = GetPageDescriptionLevelOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					string dummy;
					// The lookup result must be a PdfImage with ImageMask true. A missing name or
					// any other kind of external object gives null through the as cast and the ?.
					// chain, so the comparison with true fails and Do is refused.
					if ((allowColorOperators || ((resources.ExternalObjects.Get(name, 0, out dummy) as PdfImage)?.ImageMask == true)))
					{
						ResetLastPath();
						ResetLastText();
						context.Do(name);
					}
					else
					{
						if ((invalidOperationAction != PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidColorOperation(PdfContentOperator.Do, name);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.Do, name);
				}
			}
		}

		public void MP(PdfName tag)
		{
			{
				// Marked-content points do not change nesting, so they only pass the general state
				// gate.
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.MP(tag);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.MP, tag);
				}
			}
		}

		public void DP(PdfName tag, PdfBasicObject properties)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					context.DP(tag, properties);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.DP, tag, properties);
				}
			}
		}

		public void BMC(PdfName tag)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// Every executed BMC counts toward markedContentDepth; one opened inside a
					// text object also counts toward textMarkedContentDepth so that ET can close
					// it.
					markedContentDepth++;
					if ((state == PdfContentContextState.TextObject))
					{
						textMarkedContentDepth++;
					}
					context.BMC(tag);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.BMC, tag);
				}
			}
		}

		public void BDC(PdfName tag, PdfBasicObject properties)
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					markedContentDepth++;
					if ((state == PdfContentContextState.TextObject))
					{
						textMarkedContentDepth++;
					}
					context.BDC(tag, properties);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.BDC, tag, properties);
				}
			}
		}

		public void EMC()
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// EMC needs an open BMC or BDC. Inside a text object it must also match one
					// opened in that text object, so it cannot close marked content begun before
					// BT.
					if ((markedContentDepth > 0))
					{
						if ((state == PdfContentContextState.TextObject))
						{
							if ((textMarkedContentDepth > 0))
							{
								markedContentDepth--;
								textMarkedContentDepth--;
								context.EMC();
							}
							else
							{
								// An EMC inside text with nothing opened there is refused, even if
								// markedContentDepth is above zero from content opened before BT.
								if ((invalidOperationAction != PdfInvalidContentOperationAction.IgnoreInvalid))
								{
									currentAction = PdfContentOperationAction.Report;
									InvalidEndOperation(PdfContentOperator.EMC, PdfContentOperator.BMC, PdfContentOperator.BDC);
								}
							}
						}
						else
						{
							// Outside a text object only the overall depth changes.
							markedContentDepth--;
							context.EMC();
						}
					}
					else
					{
						if ((invalidOperationAction != PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidEndOperation(PdfContentOperator.EMC, PdfContentOperator.BMC, PdfContentOperator.BDC);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.EMC);
				}
			}
		}

		public void BX()
		{
			{
				// BX is accepted in any state; only a pending Type3 header is emitted first, and
				// while postponing it is queued.
				var action = GetCompatibilitySectionOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					compatibilityDepth++;
					context.BX();
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.BX);
				}
			}
		}

		public void EX()
		{
			{
				var action = GetPageDescriptionLevelOrTextObjectOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					// An unmatched EX is dropped under IgnoreInvalid and reported otherwise, as
					// with Q and EMC.
					if ((compatibilityDepth > 0))
					{
						compatibilityDepth--;
						context.EX();
					}
					else
					{
						if ((invalidOperationAction != PdfInvalidContentOperationAction.IgnoreInvalid))
						{
							currentAction = PdfContentOperationAction.Report;
							InvalidEndOperation(PdfContentOperator.EX, PdfContentOperator.BX);
						}
					}
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
				else
				{
					PostponeOrReportOperation(PdfContentOperator.EX);
				}
			}
		}

		public PdfStreamLineInfo LineInfo
		{
			get
			{
				{
					// Line information comes from the wrapped context.
					return context.LineInfo;
				}
			}
		}

		public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested
		{
			add
			{
				{
					// Handlers are attached to the wrapped context's event, not stored here.
					context.LineInfoRequested += value;
				}
			}
			remove
			{
				{
					context.LineInfoRequested -= value;
				}
			}
		}

		public event EventHandler DisposeRequested
		{
			add
			{
				{
					context.DisposeRequested += value;
				}
			}
			remove
			{
				{
					context.DisposeRequested -= value;
				}
			}
		}

		public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
		{
			{
				// Target of the report path in the private overload; it forwards the operation and
				// details unchanged, with no state checks.
				context.InvalidOperation(operation, details);
			}
		}

		public void UnknownOperation(string @operator, PdfBasicContentOperandList operands)
		{
			{
				// Unknown operators are forwarded only inside a BX/EX section and dropped
				// otherwise, whatever invalidOperationAction says. Forwarding them also clears the
				// remembered path and text.
				var action = GetUnknownOperationAction();
				if ((action == PdfContentOperationAction.Execute))
				{
					ResetLastPath();
					ResetLastText();
					context.UnknownOperation(@operator, operands);
				}
				else if ((action == PdfContentOperationAction.Skip))
				{
				}
			}
		}

		public void BreakStream()
		{
			{
				// Stream breaks and comments pass straight through without state checks or
				// postponing. A comment that arrives while operations are queued therefore reaches
				// the wrapped context ahead of them.
				context.BreakStream();
			}
		}

		public void Comment(string comment)
		{
			{
				context.Comment(comment);
			}
		}

		public void Dispose()
		{
			{
				// Finishing runs in a fixed order: flush any queue, close whatever state is open,
				// unwind nesting, then dispose the wrapped context.
				if (isDisposed)
				{
					return;
				}
				isDisposed = true;
				// While operations are queued, the last clipping operator (unless the path is
				// already clipped) and the last painting operator, or n, are executed through this
				// class. The painting call flushes the queue and clears the flag, which ends the
				// loop.
				while (postponeOperations)
				{
					if (((state != PdfContentContextState.ClippingPathObject) && lastClippingPathOperator.HasValue))
					{
						PdfContentOperationInfoHelper.Execute(this, lastClippingPathOperator.Value);
					}
					PdfContentOperationInfoHelper.Execute(this, lastPathPaintingOperator ?? RalsaLin.Office.Pdf.Content.PdfContentOperator.n);
				}
				// After the flush a state can still be open, for instance a path started by a
				// replayed m. Each case finishes it under IgnoreInvalid or reports the missing
				// operator.
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
					}
					else
					{
						// The missing header is reported as d0 when colors are allowed and as d1
						// when they are not.
						ReportMissingOperation(allowColorOperators ? PdfContentOperator.d0 : PdfContentOperator.d1);
					}
					break;
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						ET();
					}
					else
					{
						ReportMissingOperation(PdfContentOperator.ET);
					}
					break;
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						// Reuses the previous path's clipping and painting operators so the
						// unfinished path ends the same way; with none remembered, it is ended
						// with n.
						if (lastClippingPathOperator.HasValue)
						{
							PdfContentOperationInfoHelper.Execute(this, lastClippingPathOperator.Value);
						}
						PdfContentOperationInfoHelper.Execute(this, lastPathPaintingOperator ?? RalsaLin.Office.Pdf.Content.PdfContentOperator.n);
					}
					else
					{
						ReportMissingOperation(lastPathPaintingOperator ?? RalsaLin.Office.Pdf.Content.PdfContentOperator.n);
					}
					break;
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						// The path is already clipped, so only the painting operator is needed.
						PdfContentOperationInfoHelper.Execute(this, lastPathPaintingOperator ?? RalsaLin.Office.Pdf.Content.PdfContentOperator.n);
					}
					else
					{
						ReportMissingOperation(lastPathPaintingOperator ?? RalsaLin.Office.Pdf.Content.PdfContentOperator.n);
					}
					break;
				}
				// Nesting is unwound after the state is closed, so the Q, EMC and EX calls run at
				// page level instead of being postponed or closing a text object.
				EndAllOperations();
				// The wrapped context is disposed last, after every finishing operation has been
				// sent to it.
				context.Dispose();
			}
		}

		private void EndAllOperations()
		{
			{
				// Under IgnoreInvalid, each counter is driven to zero by calling Q, EMC and EX
				// through this class. Otherwise one missing operator is reported per kind, however
				// deep the nesting: stackDepth 2 with ReportInvalid gives a single missing-Q
				// report.
				if ((stackDepth > 0))
				{
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						while ((stackDepth > 0))
						{
							Q();
						}
					}
					else
					{
						ReportMissingOperation(PdfContentOperator.Q);
					}
				}
				if ((markedContentDepth > 0))
				{
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						while ((markedContentDepth > 0))
						{
							EMC();
						}
					}
					else
					{
						ReportMissingOperation(PdfContentOperator.EMC);
					}
				}
				if ((compatibilityDepth > 0))
				{
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						while ((compatibilityDepth > 0))
						{
							EX();
						}
					}
					else
					{
						ReportMissingOperation(PdfContentOperator.EX);
					}
				}
			}
		}

		private void ResetLastPath()
		{
			{
				// Clears both points and both remembered operators, so the next implicit path
				// start uses (0,0) and Dispose falls back to n for an unfinished path.
				lastPathStartX = lastPathStartY = lastPathEndX = lastPathEndY = null;
				lastPathPaintingOperator = lastClippingPathOperator = null;
			}
		}

		private void ResetLastText()
		{
			{
				// With the matrix cleared, the next implicit text object starts without Td or Tm.
				lastTextMatrix = null;
			}
		}

		private void ExecutePostponedOperations()
		{
			{
				// Replays operations that arrived while a path was open. Example: after m and l, a
				// gs is queued, then W, then n, giving the queue [gs, W, n]. W clips and n paints
				// the pending path; then gs, W and n are replayed in order, and W and n are
				// skipped at page level under IgnoreInvalid.
				postponeOperations = false;
				// The flag is cleared and the list emptied before anything runs, so the replayed
				// calls execute instead of being queued again into the same list.
				var operations = postponedOperations.ToArray();
				postponedOperations.Clear();
				// Only a W or W* directly before the painting operator is applied to the pending
				// path; a clipping operator earlier in the queue is left to the replay.
				if ((operations.Length > 1))
				{
					var paintingClippingOperatorToExecute = operations[(operations.Length - 2)].Operator;
					switch (paintingClippingOperatorToExecute)
					{
					case PdfContentOperator.W:
					case PdfContentOperator.W_star:
						PdfContentOperationInfoHelper.Execute(this, paintingClippingOperatorToExecute);
						break;
					}
				}
				// The last entry is the painting operator that triggered the flush; it finishes
				// the pending path and returns the state to page level before the replay.
				var pathConstructionOperatorToExecute = operations[(operations.Length - 1)].Operator;
				PdfContentOperationInfoHelper.Execute(this, pathConstructionOperatorToExecute);
				// The whole queue, including the clipping and painting operators just used, is
				// replayed through this class in arrival order, so each entry passes the state
				// checks again.
				PdfContentOperationInfoHelper.Execute(this, operations);
			}
		}

		/// <summary>
		/// Helper for operators accepted both at page level and in a text object; only path states
		/// and a pending Type3 header are handled, and every other state returns Execute.
		/// </summary>
		private PdfContentOperationAction GetPageDescriptionLevelOrTextObjectOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				// Inside a Type3 glyph header, any other operator first forces out the stored
				// d0/d1 header operation, which leaves the header state.
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PathObject:
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					// Under IgnoreInvalid the operator is deferred rather than refused: setting
					// the flag makes this and every later operator queue until a painting operator
					// flushes.
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						postponeOperations = true;
						return PdfContentOperationAction.Postpone;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				}
				return PdfContentOperationAction.Execute;
			}
		}

		/// <summary>
		/// Helper for operators that must run at page level; besides the path and header cases, a
		/// text object is ended with ET under IgnoreInvalid before the operator executes.
		/// </summary>
		private PdfContentOperationAction GetPageDescriptionLevelOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PathObject:
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						postponeOperations = true;
						return PdfContentOperationAction.Postpone;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						ET();
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				}
				return PdfContentOperationAction.Execute;
			}
		}

		/// <summary>
		/// Helper for m and re. An open PathObject executes (a new subpath), a clipped path
		/// postpones, a text object is closed first, and page level executes.
		/// </summary>
		private PdfContentOperationAction GetBeginPathConstructionOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						postponeOperations = true;
						return PdfContentOperationAction.Postpone;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						ET();
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				}
				return PdfContentOperationAction.Execute;
			}
		}

		/// <summary>
		/// Helper for l, c, v, y and h, which need a current point; the Type3 and text-object cases
		/// jump to the page-level case, so a path is opened there as well.
		/// </summary>
		private PdfContentOperationAction GetPathConstructionOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
						goto case PdfContentContextState.PageDescriptionLevel;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						postponeOperations = true;
						return PdfContentOperationAction.Postpone;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						ET();
						goto case PdfContentContextState.PageDescriptionLevel;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PageDescriptionLevel:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						// Opens the path implicitly at the remembered end point, or at (0,0).
						// Example: after m(5,5) l(10,10) S, a lone l(20,20) first runs m(10,10).
						// Calling m here moves the state to PathObject before the caller executes.
						m(lastPathEndX.GetValueOrDefault(0), lastPathEndY.GetValueOrDefault(0));
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				}
				return PdfContentOperationAction.Execute;
			}
		}

		/// <summary>
		/// Helper for painting operators; only PathObject and ClippingPathObject reach the default
		/// Execute case.
		/// </summary>
		private PdfContentOperationAction GetPathPaintingOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
						goto case PdfContentContextState.PageDescriptionLevel;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PageDescriptionLevel:
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
					if (postponeOperations)
					{
						return PdfContentOperationAction.Postpone;
					}
					// A painting operator with no path is dropped under IgnoreInvalid, since there
					// is nothing to paint.
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						return PdfContentOperationAction.Skip;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				default:
					return PdfContentOperationAction.Execute;
				}
			}
		}

		/// <summary>
		/// Helper for W and W*; only an unclipped PathObject reaches the default Execute case.
		/// </summary>
		private PdfContentOperationAction GetPathClippingOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
						goto case PdfContentContextState.PageDescriptionLevel;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PageDescriptionLevel:
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						return PdfContentOperationAction.Skip;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				default:
					return PdfContentOperationAction.Execute;
				}
			}
		}

		private PdfContentOperationAction GetBeginTextOperationAction()
		{
			{
				// A BT inside a text object is skipped or reported; in every other state BT
				// follows the page-level rule.
				if ((state == PdfContentContextState.TextObject))
				{
					if (postponeOperations)
					{
						return PdfContentOperationAction.Postpone;
					}
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						return PdfContentOperationAction.Skip;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				}
				return GetPageDescriptionLevelOperationAction();
			}
		}

		private PdfContentOperationAction GetEndTextOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				// Helper for ET, which executes only inside a text object. The default label
				// precedes the TextObject case, but C# matches case labels regardless of their
				// order.
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
						// The pending header is emitted and this ET is dropped, since no text
						// object is open.
						return PdfContentOperationAction.Skip;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				default:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						return PdfContentOperationAction.Skip;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.TextObject:
					return PdfContentOperationAction.Execute;
				}
			}
		}

		/// <summary>
		/// Helper for text positioning and showing operators; open paths postpone them, and at page
		/// level under IgnoreInvalid a text object is opened for them.
		/// </summary>
		private PdfContentOperationAction GetTextPositioningOrShowingOperationAction(bool isTextShowingOperator)
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				switch (state)
				{
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.Type3FontHeader:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
						goto case PdfContentContextState.PageDescriptionLevel;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PathObject:
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.ClippingPathObject:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						postponeOperations = true;
						return PdfContentOperationAction.Postpone;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				case RalsaLin.Office.Pdf.Content.PdfContentContextState.PageDescriptionLevel:
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						// BT is called through this class, so the state becomes TextObject and the
						// Td or Tm below execute inside it.
						BT();
						if ((isTextShowingOperator && lastTextMatrix.HasValue))
						{
							var textMatrix = lastTextMatrix.Value;
							// The captured matrix is replayed by its type: identity adds nothing,
							// Translation becomes Td(offsetX, offsetY), and any other type becomes
							// a full Tm. Example: a Translation with offsets (72, 700) emits Td 72
							// 700 before the showing operator.
							switch (textMatrix.type)
							{
							case PdfMatrixTypes.Identity:
								break;
							case PdfMatrixTypes.Translation:
								Td(textMatrix.offsetX, textMatrix.offsetY);
								break;
							default:
								Tm(textMatrix.m11, textMatrix.m12, textMatrix.m21, textMatrix.m22, textMatrix.offsetX, textMatrix.offsetY);
								break;
							}
						}
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
					break;
				}
				return PdfContentOperationAction.Execute;
			}
		}

		/// <summary>
		/// d0 and d1 execute only in the header state; postponing takes precedence over that check.
		/// </summary>
		private PdfContentOperationAction GetType3FontOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				if ((state != PdfContentContextState.Type3FontHeader))
				{
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						return PdfContentOperationAction.Skip;
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				}
				return PdfContentOperationAction.Execute;
			}
		}

		/// <summary>
		/// Only a pending Type3 header is resolved before BX; path and text states are not checked,
		/// so BX executes inside them.
		/// </summary>
		private PdfContentOperationAction GetCompatibilitySectionOperationAction()
		{
			{
				if (postponeOperations)
				{
					return PdfContentOperationAction.Postpone;
				}
				if ((state == PdfContentContextState.Type3FontHeader))
				{
					if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
					{
						PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
					}
					else
					{
						return PdfContentOperationAction.Report;
					}
				}
				return PdfContentOperationAction.Execute;
			}
		}

		private PdfContentOperationAction GetUnknownOperationAction()
		{
			{
				// Skip is returned even under ReportInvalid, so unknown operators outside BX/EX
				// are never reported.
				if ((compatibilityDepth <= 0))
				{
					return PdfContentOperationAction.Skip;
				}
				return PdfContentOperationAction.Execute;
			}
		}

		private PdfContentOperationAction GetColorOperatorAction()
		{
			{
				// Each result is also stored in currentAction; allowColorOperators true gives
				// Execute without looking at invalidOperationAction.
				if (allowColorOperators)
				{
					return (currentAction = PdfContentOperationAction.Execute);
				}
				if ((invalidOperationAction == PdfInvalidContentOperationAction.IgnoreInvalid))
				{
					return (currentAction = PdfContentOperationAction.Skip);
				}
				else
				{
					return (currentAction = PdfContentOperationAction.Report);
				}
			}
		}

		private void PostponeOrReportOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
		{
			{
				// Callers reach this for both Postpone and Report actions; the flag, not the
				// action value, picks the route.
				if (postponeOperations)
				{
					PostponeOperation(@operator, operands);
				}
				else
				{
					ReportOperation(@operator, operands);
				}
			}
		}

		private void PostponeOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
		{
			{
				// Queued entries are PdfBasicContentOperation values, so they can be replayed
				// later through PdfContentOperationInfoHelper.
				postponedOperations.Add(new PdfBasicContentOperation(@operator, PdfBasicContentOperandList.Create(operands)));
			}
		}

		private void ReportMissingOperation(PdfContentOperator @operator)
		{
			{
				// A missing operator has no operands, so null is passed; the message names the
				// operator through PdfContentOperationInfoHelper.ToPdfString.
				InvalidOperation(@operator, null, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, Messages.MissingOperation(PdfContentOperationInfoHelper.ToPdfString(@operator)), PdfContentOperationInfoHelper.GetInfo(@operator).Page));
			}
		}

		private void ReportOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
		{
			{
				// The message is built from the description of the current state, so the report
				// says which state the operator was refused in.
				InvalidOperation(@operator, operands, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, Messages.InvalidStateOperation(EnumHelper.GetDescription(state)), 121));
			}
		}

		private void InvalidColorOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
		{
			{
				// Default message for color operators refused because allowColorOperators is
				// false; gs supplies its own message through the overload below.
				InvalidColorOperation(@operator, "The color-related operation is not allowed.", operands);
			}
		}

		private void InvalidColorOperation(PdfContentOperator @operator, string message, params PdfBasicObject[] operands)
		{
			{
				InvalidOperation(@operator, operands, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, message, 181));
			}
		}

		private void InvalidEndOperation(PdfContentOperator @operator, params PdfContentOperator[] beginOperators)
		{
			{
				// The message names the end operator and its possible begin operators, each
				// wrapped in single quotes, with the begin operators joined by ", "; EMC passes
				// BMC and BDC as its two begin operators.
				InvalidOperation(@operator, null, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, Messages.InvalidEndOperator((("'" + PdfContentOperationInfoHelper.ToPdfString(@operator)) + "'"), RalsaLin.Office.Messages.Join(from op in beginOperators
				select (("'" + PdfContentOperationInfoHelper.ToPdfString(op)) + "'"), ", ", false)), PdfContentOperationInfoHelper.GetInfo(@operator).Page));
			}
		}

		private void InvalidOperation(PdfContentOperator @operator, PdfBasicObject[] operands, PdfInvalidContentOperationInfo details)
		{
			{
				// Every report ends here.
				var operation = new PdfBasicContentOperation(@operator, PdfBasicContentOperandList.Create(operands));
				// ReportInvalid forwards to the public InvalidOperation and so to the wrapped
				// context. Any other setting throws, which stops the calling operator method at
				// this point.
				if ((invalidOperationAction == PdfInvalidContentOperationAction.ReportInvalid))
				{
					InvalidOperation(operation, details);
				}
				else
				{
					throw new PdfInvalidContentOperationException(operation, details);
				}
			}
		}
	}
}
