using RalsaLin.Pdf.Content.Matrices;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO.Serialization;
using System;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Pdf.Content
{
    internal sealed class PdfBasicValidatingContentContext : IPdfBasicContentContext, IDisposable
    {
        /// <summary>
        /// Operations received while postponeOperations is set, in the order they arrived;
        /// ExecutePostponedOperations copies and empties the list before it replays the copies
        /// through this object.
        /// </summary>
        private readonly List<PdfBasicContentOperation> postponedOperations = new List<PdfBasicContentOperation>();
        /// <summary>
        /// Downstream context that receives the operations that pass validation, the repairs made
        /// in TryFix mode, and the reports made in ReportInvalid mode.
        /// </summary>
        private readonly IPdfBasicContentContext context;
        /// <summary>
        /// Resource lookups used by gs and Do when colour operators are disallowed; in TryFix mode
        /// gs may also replace a graphics state entry here.
        /// </summary>
        private readonly PdfContentResources resources;
        /// <summary>
        /// Chooses the response to an invalid operator: TryFix repairs or drops it, ReportInvalid
        /// hands it to InvalidOperation on the wrapped context and carries on, and any other value
        /// makes the private InvalidOperation throw.
        /// </summary>
        private readonly PdfInvalidContentOperationAction invalidOperationAction;
        /// <summary>
        /// Optional, and read only at ET, where its TextTransform becomes lastTextMatrix; when it
        /// is null nothing is captured, so implicit text objects start without a restored
        /// transform.
        /// </summary>
        private readonly IPdfValidatingExtendedContentContext extendedContext;
        /// <summary>
        /// When false, colour operators, ri, sh, inline images and XObjects that are not image
        /// masks, gs dictionaries with colour entries and the d0 glyph header are rejected or
        /// dropped, and d1 is the expected glyph header.
        /// </summary>
        private readonly bool allowColorOperators;
        /// <summary>
        /// Glyph header (d0 or d1 with its operands) that TryFix mode runs when some other operator
        /// arrives while the state is still Type3FontHeader; run through this object, d0 or d1
        /// moves the state to page level.
        /// </summary>
        private readonly PdfBasicContentOperation type3FontHeaderOperation;
        /// <summary>
        /// Object currently being built, read by every action helper; it is changed only by m and
        /// re from page level, the painters, W and W*, BT, ET, d0 and d1.
        /// </summary>
        private PdfContentContextState state;
        /// <summary>
        /// Set in TryFix mode when an operator that does not belong in a path arrives inside a path
        /// or clipping path; while it is set, the action helpers return Postpone before looking at
        /// the state, so the operators that follow queue up too until a painter flushes the queue.
        /// </summary>
        private bool postponeOperations;
        /// <summary>
        /// Lets Dispose run only once; it is set before the closing operators run, and those
        /// operators do not call Dispose again.
        /// </summary>
        private bool isDisposed;
        /// <summary>
        /// Number of executed q not yet matched by Q; Q only pops while it is above zero, so it
        /// never goes negative.
        /// </summary>
        private int stackDepth = 0;
        /// <summary>
        /// Open BMC/BDC sequences, including those opened inside the current text object.
        /// </summary>
        private int markedContentDepth = 0;
        /// <summary>
        /// BX nesting depth; unknown operators are forwarded only while it is above zero.
        /// </summary>
        private int compatibilityDepth = 0;
        /// <summary>
        /// Marked-content sequences opened inside the current text object and still open; EMC in a
        /// text object may close only these, and ET closes whatever is left, so the count is zero
        /// outside text objects and never exceeds markedContentDepth.
        /// </summary>
        private int textMarkedContentDepth = 0;
        /// <summary>
        /// Start point of the current subpath, set by m and re; h copies it into the end point
        /// because closing a subpath returns to its start.
        /// </summary>
        private double? lastPathStartX = null;
        private double? lastPathStartY = null;
        /// <summary>
        /// Current point after the last path construction operator; in TryFix it places the
        /// implicit m before a stray l, c, v, y or h. Painting leaves it in place, and only
        /// ResetLastPath clears it.
        /// </summary>
        private double? lastPathEndX = null;
        private double? lastPathEndY = null;
        /// <summary>
        /// Last W or W* executed; Dispose replays it when it has to finish a path left open. Only
        /// ResetLastPath clears it, so it can outlive the path it clipped.
        /// </summary>
        private PdfContentOperator? lastClippingPathOperator = null;
        /// <summary>
        /// Painter that ended the last path; Dispose reuses it to finish an open path and falls
        /// back to n when it is null.
        /// </summary>
        private PdfContentOperator? lastPathPaintingOperator = null;
        /// <summary>
        /// Text transform captured at the last ET. In TryFix mode it is restored when a text
        /// showing operator arrives outside a text object, and it is cleared by q, a path started
        /// from page level, sh, images, XObjects and forwarded unknown operators.
        /// </summary>
        private PdfMatrix? lastTextMatrix = null;
        /// <summary>
        /// This is the outcome of the latest colour check or local validation.
        /// </summary>
        private PdfContentOperationAction currentAction;

        /// <summary>
        /// Only stores the settings. The state normally starts at page level; when it starts as
        /// Type3FontHeader, type3FontHeaderOperation should hold the header that TryFix inserts for
        /// a glyph description.
        /// </summary>
        public PdfBasicValidatingContentContext(IPdfBasicContentContext context, PdfContentResources resources, PdfInvalidContentOperationAction invalidOperationAction = PdfInvalidContentOperationAction.ReportInvalid, IPdfValidatingExtendedContentContext extendedContext = null, bool allowColorOperators = true, PdfContentContextState state = PdfContentContextState.PageDescriptionLevel, PdfBasicContentOperation type3FontHeaderOperation = default(PdfBasicContentOperation))
        {
            this.context = context;
            this.resources = resources;
            this.invalidOperationAction = invalidOperationAction;
            this.extendedContext = extendedContext;
            this.allowColorOperators = allowColorOperators;
            this.type3FontHeaderOperation = type3FontHeaderOperation;

            this.state = state;
        }

        /// <summary>
        /// Graphics state operators such as the line width are accepted at page level and inside
        /// text objects; inside a path, TryFix queues them until the path is painted.
        /// </summary>
        public void w(double lineWidth)
        {
            // Example in TryFix mode: after m 0 0 l 10 10 this returns Postpone and sets
            // postponeOperations, so the width reaches the wrapped context only after the painter
            // that follows.
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.w(lineWidth);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                // Handles both Report and Postpone: PostponeOrReportOperation picks between them
                // by postponeOperations, so the operands are wrapped as PDF objects in either
                // case.
                default:
                    PostponeOrReportOperation(PdfContentOperator.w, PdfNumber.Create(lineWidth));
                    break;
            }
        }

        /// <summary>
        /// Same routing as w; the cap style is passed on without a range check here.
        /// </summary>
        public void J(int lineCap)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.J(lineCap);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.J, PdfInteger.Create(lineCap));
                    break;
            }
        }

        /// <summary>
        /// Same routing as w; the join style is passed on without a range check here.
        /// </summary>
        public void j(int lineJoin)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.j(lineJoin);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.j, PdfInteger.Create(lineJoin));
                    break;
            }
        }

        /// <summary>
        /// Same routing as w; the miter limit is forwarded as given.
        /// </summary>
        public void M(double miterLimit)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.M(miterLimit);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.M, PdfNumber.Create(miterLimit));
                    break;
            }
        }

        /// <summary>
        /// Same routing as w; the dash array is forwarded by reference and becomes the first
        /// operand if the call is queued or reported.
        /// </summary>
        public void d(PdfArray dashArray, double dashPhase)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.d(dashArray, dashPhase);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.d, dashArray, PdfNumber.Create(dashPhase));
                    break;
            }
        }

        /// <summary>
        /// The rendering intent is also treated as a colour operator: the state check runs first
        /// and the colour check second, so a queued ri is checked for colour again when it is
        /// replayed.
        /// </summary>
        public void ri(PdfName intent)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.ri(intent);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            // Reached only when colours are disallowed and the mode is not TryFix;
                            // in TryFix the colour check returns Skip and the intent is dropped.
                            InvalidColorOperation(PdfContentOperator.ri, intent);
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.ri, intent);
                    break;
            }
        }

        /// <summary>
        /// Same routing as w; the flatness value is forwarded as given.
        /// </summary>
        public void i(double flatness)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.i(flatness);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.i, PdfNumber.Create(flatness));
                    break;
            }
        }

        /// <summary>
        /// A named graphics state may carry colour entries, so when colours are disallowed its
        /// dictionary is looked up before gs is forwarded.
        /// </summary>
        public void gs(PdfName dictName)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    PdfGraphicsState graphicsState = null;

                    if (!allowColorOperators)
                    {
                        string resourceResolutionError;
                        // The error text is not used: a name that cannot be resolved, or a
                        // dictionary without colour entries, is forwarded unchanged.
                        graphicsState = resources.GraphicsStates.Get(dictName, 0, out resourceResolutionError);
                        if (graphicsState is null || !graphicsState.HasColorEntry)
                        {
                            context.gs(dictName);
                            break;
                        }

                        if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                        {
                            // Swaps the named resource for a copy without colour entries and then
                            // forwards gs, so the name stays valid while the colour entries are
                            // removed.
                            resources.GraphicsStates.Replace(dictName, graphicsState.CloneWithoutColorEntries());
                            context.gs(dictName);
                        }
                        else
                        {
                            // Colour entries outside TryFix mode are reported with their own
                            // message instead of the general colour message.
                            currentAction = PdfContentOperationAction.Report;
                            InvalidColorOperation(PdfContentOperator.gs, "The graphics state contains color-related entries that are not allowed.", dictName);
                        }
                    }
                    else
                        context.gs(dictName);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.gs, dictName);
                    break;
            }
        }

        /// <summary>
        /// q is accepted only at page level: in TryFix a text object is ended with ET first, and
        /// inside a path q is queued.
        /// </summary>
        public void q()
        {
            switch (GetPageDescriptionLevelOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    // Clearing the remembered path and text matrix means that no implicit m or
                    // text transform restore after the save reuses positions from before it.
                    stackDepth++;
                    ResetLastPath();
                    ResetLastText();
                    context.q();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.q);
                    break;
            }
        }

        /// <summary>
        /// Same state rules as q. Q never lowers stackDepth below zero: an unmatched Q is dropped
        /// in TryFix and reported otherwise.
        /// </summary>
        public void Q()
        {
            switch (GetPageDescriptionLevelOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    // Unlike q, a matched Q leaves the remembered path and text matrix as they
                    // are.
                    if (stackDepth > 0)
                    {
                        stackDepth--;
                        context.Q();
                    }
                    else if (invalidOperationAction != PdfInvalidContentOperationAction.TryFix)
                    {
                        currentAction = PdfContentOperationAction.Report;
                        InvalidEndOperation(PdfContentOperator.Q, PdfContentOperator.q);
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Q);
                    break;
            }
        }

        /// <summary>
        /// Accepted only at page level, so inside a text object TryFix ends the text object with ET
        /// before the matrix is changed.
        /// </summary>
        public void cm(double a, double b, double c, double d, double e, double f)
        {
            switch (GetPageDescriptionLevelOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.cm(a, b, c, d, e, f);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.cm, PdfNumber.Create(a), PdfNumber.Create(b), PdfNumber.Create(c), PdfNumber.Create(d), PdfNumber.Create(e), PdfNumber.Create(f));
                    break;
            }
        }

        /// <summary>
        /// Starts a path from page level, or a new subpath inside a path; in a clipping path TryFix
        /// queues it, and in a text object TryFix ends the text first.
        /// </summary>
        public void m(double x, double y)
        {
            switch (GetBeginPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    // Only the step from page level clears the text matrix; a later m inside the
                    // same path keeps the state PathObject.
                    if (state == PdfContentContextState.PageDescriptionLevel)
                    {
                        state = PdfContentContextState.PathObject;
                        ResetLastText();
                    }
                    // Start and end both become x, y, so an h right after m leaves the current
                    // point here.
                    lastPathStartX = lastPathEndX = x;
                    lastPathStartY = lastPathEndY = y;
                    context.m(x, y);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.m, PdfNumber.Create(x), PdfNumber.Create(y));
                    break;
            }
        }

        /// <summary>
        /// Needs an open path; at page level TryFix first calls m at the last end point. Example:
        /// after m 10 20 l 30 40 S, a stray l 50 60 becomes m 30 40 l 50 60, because painting does
        /// not clear the end point.
        /// </summary>
        public void l(double x, double y)
        {
            switch (GetPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    lastPathEndX = x;
                    lastPathEndY = y;

                    context.l(x, y);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.l, PdfNumber.Create(x), PdfNumber.Create(y));
                    break;
            }
        }

        /// <summary>
        /// Only the final point becomes the current point; the two control points are not tracked.
        /// </summary>
        public void c(double x1, double y1, double x2, double y2, double x3, double y3)
        {
            switch (GetPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    lastPathEndX = x3;
                    lastPathEndY = y3;

                    context.c(x1, y1, x2, y2, x3, y3);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.c, PdfNumber.Create(x1), PdfNumber.Create(y1), PdfNumber.Create(x2), PdfNumber.Create(y2), PdfNumber.Create(x3), PdfNumber.Create(y3));
                    break;
            }
        }

        /// <summary>
        /// The first control point is implied by the current point, and x3, y3 becomes the new
        /// current point.
        /// </summary>
        public void v(double x2, double y2, double x3, double y3)
        {
            switch (GetPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    lastPathEndX = x3;
                    lastPathEndY = y3;

                    context.v(x2, y2, x3, y3);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.v, PdfNumber.Create(x2), PdfNumber.Create(y2), PdfNumber.Create(x3), PdfNumber.Create(y3));
                    break;
            }
        }

        /// <summary>
        /// x3, y3 is both the second control point and the new current point.
        /// </summary>
        public void y(double x1, double y1, double x3, double y3)
        {
            switch (GetPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    lastPathEndX = x3;
                    lastPathEndY = y3;

                    context.y(x1, y1, x3, y3);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.y, PdfNumber.Create(x1), PdfNumber.Create(y1), PdfNumber.Create(x3), PdfNumber.Create(y3));
                    break;
            }
        }

        /// <summary>
        /// Closing returns to the subpath start, so the end point is copied from lastPathStart. If
        /// h opens an implicit path through m, both points equal the point m was given.
        /// </summary>
        public void h()
        {
            switch (GetPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    lastPathEndX = lastPathStartX;
                    lastPathEndY = lastPathStartY;

                    context.h();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.h);
                    break;
            }
        }

        /// <summary>
        /// Handled like m: a rectangle is a complete closed subpath that starts and ends at x, y,
        /// so both tracked points are set there.
        /// </summary>
        public void re(double x, double y, double width, double height)
        {
            switch (GetBeginPathConstructionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    if (state == PdfContentContextState.PageDescriptionLevel)
                    {
                        state = PdfContentContextState.PathObject;
                        ResetLastText();
                    }
                    lastPathStartX = lastPathEndX = x;
                    lastPathStartY = lastPathEndY = y;

                    context.re(x, y, width, height);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.re, PdfNumber.Create(x), PdfNumber.Create(y), PdfNumber.Create(width), PdfNumber.Create(height));
                    break;
            }
        }

        /// <summary>
        /// Painting ends the path and returns the state to page level. At page level or in a text
        /// object there is no path, so TryFix drops the painter and other modes report it.
        /// </summary>
        public void S()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.S;

                    context.S();
                    break;
                // Painters handle Postpone themselves: they queue themselves last and flush the
                // queue, which ends the path and replays the rest.
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.S);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    // Only Report reaches here, since a painter never queues itself without
                    // flushing the queue.
                    ReportOperation(PdfContentOperator.S);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S; s is recorded so that Dispose can repeat it for a path left open.
        /// </summary>
        public void s()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.s;

                    context.s();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.s);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.s);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S; the recorded f is what Dispose uses to finish a later unfinished path.
        /// </summary>
        public void f()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.f;

                    context.f();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.f);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.f);
                    break;
            }
        }

        /// <summary>
        /// In TryFix mode the obsolete F is written as f and recorded as f; otherwise F is
        /// forwarded and recorded as is. A queued F comes back through this method, so it is
        /// rewritten the same way.
        /// </summary>
        [Obsolete("Use f instead.")]
        public void F()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        lastPathPaintingOperator = PdfContentOperator.f;
                        context.f();
                    }
                    else
                    {
                        lastPathPaintingOperator = PdfContentOperator.F;
                        context.F();
                    }
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.F);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.F);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S with the even-odd fill.
        /// </summary>
        public void f_star()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.f_star;

                    context.f_star();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.f_star);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.f_star);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S; fill and stroke together.
        /// </summary>
        public void B()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.B;

                    context.B();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.B);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.B);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S; even-odd fill and stroke.
        /// </summary>
        public void B_star()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.B_star;

                    context.B_star();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.B_star);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.B_star);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S; close, fill and stroke.
        /// </summary>
        public void b()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.b;

                    context.b();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.b);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.b);
                    break;
            }
        }

        /// <summary>
        /// Same flow as S; close, even-odd fill and stroke.
        /// </summary>
        public void b_star()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.b_star;

                    context.b_star();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.b_star);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.b_star);
                    break;
            }
        }

        /// <summary>
        /// n ends the path without painting it, and Dispose uses it when no painter has been
        /// recorded.
        /// </summary>
        public void n()
        {
            switch (GetPathPaintingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    lastPathPaintingOperator = PdfContentOperator.n;

                    context.n();
                    break;
                case PdfContentOperationAction.Postpone:
                    PostponeOperation(PdfContentOperator.n);
                    ExecutePostponedOperations();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    ReportOperation(PdfContentOperator.n);
                    break;
            }
        }

        /// <summary>
        /// W can clip only once, inside a path object. It moves the state to ClippingPathObject,
        /// where a painter must still end the path and any further path construction is queued in
        /// TryFix.
        /// </summary>
        public void W()
        {
            switch (GetPathClippingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.ClippingPathObject;
                    lastClippingPathOperator = PdfContentOperator.W;

                    context.W();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    // Covers a W outside a path or a second W: dropped in TryFix through Skip,
                    // reported otherwise, and queued when a queue is already open.
                    PostponeOrReportOperation(PdfContentOperator.W);
                    break;
            }
        }

        /// <summary>
        /// Same rules as W with the even-odd clipping rule.
        /// </summary>
        public void W_star()
        {
            switch (GetPathClippingOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.ClippingPathObject;
                    lastClippingPathOperator = PdfContentOperator.W_star;

                    context.W_star();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.W_star);
                    break;
            }
        }

        /// <summary>
        /// A BT inside a text object is dropped in TryFix; in any other state the page-level rules
        /// apply, so inside a path BT is queued.
        /// </summary>
        public void BT()
        {
            switch (GetBeginTextOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.TextObject;
                    // Only the path is forgotten; lastTextMatrix is kept so that an implicit text
                    // object can restore it.
                    ResetLastPath();

                    context.BT();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.BT);
                    break;
            }
        }

        /// <summary>
        /// Ends the text object after closing the marked-content sequences opened inside it, which
        /// keeps textMarkedContentDepth at zero outside text objects. Outside a text object ET is
        /// dropped in TryFix or reported.
        /// </summary>
        public void ET()
        {
            switch (GetEndTextOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    while (textMarkedContentDepth > 0)
                    {
                        // Each call goes through the text-object branch of EMC and lowers both
                        // marked-content counters, so the loop ends.
                        EMC();
                    }
                    // Read before the wrapped context sees ET; it stays null when no extended
                    // context was given.
                    lastTextMatrix = extendedContext?.TextTransform;
                    state = PdfContentContextState.PageDescriptionLevel;

                    context.ET();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.ET);
                    break;
            }
        }

        /// <summary>
        /// Text state operators are accepted outside text objects too, so they follow the same
        /// route as the graphics state operators.
        /// </summary>
        public void Tc(double charSpace)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.Tc(charSpace);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tc, PdfNumber.Create(charSpace));
                    break;
            }
        }

        /// <summary>
        /// Same routing as Tc.
        /// </summary>
        public void Tw(double wordSpace)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.Tw(wordSpace);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tw, PdfNumber.Create(wordSpace));
                    break;
            }
        }

        /// <summary>
        /// Same routing as Tc; the horizontal scale is forwarded as given.
        /// </summary>
        public void Tz(double scale)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.Tz(scale);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tz, PdfNumber.Create(scale));
                    break;
            }
        }

        /// <summary>
        /// Same routing as Tc.
        /// </summary>
        public void TL(double leading)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.TL(leading);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.TL, PdfNumber.Create(leading));
                    break;
            }
        }

        /// <summary>
        /// Same routing as Tc; the font name is not resolved against the resources here.
        /// </summary>
        public void Tf(PdfName font, double size)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.Tf(font, size);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tf, font, PdfNumber.Create(size));
                    break;
            }
        }

        /// <summary>
        /// Same routing as Tc; the render mode is passed on without a range check here.
        /// </summary>
        public void Tr(int render)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.Tr(render);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tr, PdfInteger.Create(render));
                    break;
            }
        }

        /// <summary>
        /// Same routing as Tc.
        /// </summary>
        public void Ts(double rise)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.Ts(rise);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Ts, PdfNumber.Create(rise));
                    break;
            }
        }

        /// <summary>
        /// Positioning needs a text object: at page level TryFix opens one with BT and does not
        /// restore the last text transform, because this operator sets its own position.
        /// </summary>
        public void Td(double tx, double ty)
        {
            switch (GetTextPositioningOrShowingOperationAction(false))
            {
                case PdfContentOperationAction.Execute:
                    context.Td(tx, ty);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Td, PdfNumber.Create(tx), PdfNumber.Create(ty));
                    break;
            }
        }

        /// <summary>
        /// Same rules as Td.
        /// </summary>
        public void TD(double tx, double ty)
        {
            switch (GetTextPositioningOrShowingOperationAction(false))
            {
                case PdfContentOperationAction.Execute:
                    context.TD(tx, ty);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.TD, PdfNumber.Create(tx), PdfNumber.Create(ty));
                    break;
            }
        }

        /// <summary>
        /// Same rules as Td; the six values become the text matrix once a text object is open.
        /// </summary>
        public void Tm(double a, double b, double c, double d, double e, double f)
        {
            switch (GetTextPositioningOrShowingOperationAction(false))
            {
                case PdfContentOperationAction.Execute:
                    context.Tm(a, b, c, d, e, f);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tm, PdfNumber.Create(a), PdfNumber.Create(b), PdfNumber.Create(c), PdfNumber.Create(d), PdfNumber.Create(e), PdfNumber.Create(f));
                    break;
            }
        }

        /// <summary>
        /// Same rules as Td; in an implicit text object it moves from the identity line matrix that
        /// BT starts with.
        /// </summary>
        public void T_star()
        {
            switch (GetTextPositioningOrShowingOperationAction(false))
            {
                case PdfContentOperationAction.Execute:
                    context.T_star();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.T_star);
                    break;
            }
        }

        /// <summary>
        /// Passing true lets an implicit BT also restore the text transform captured at the last
        /// ET. Example: with BT … ET already written, a following (b) Tj becomes BT, then Td or Tm
        /// built from the captured transform, then Tj.
        /// </summary>
        public void Tj(PdfString @string)
        {
            switch (GetTextPositioningOrShowingOperationAction(true))
            {
                case PdfContentOperationAction.Execute:
                    context.Tj(@string);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Tj, @string);
                    break;
            }
        }

        /// <summary>
        /// Text showing operator, so an implicit text object restores the captured transform as for
        /// Tj.
        /// </summary>
        public void _apos(PdfString @string)
        {
            switch (GetTextPositioningOrShowingOperationAction(true))
            {
                case PdfContentOperationAction.Execute:
                    context._apos(@string);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator._apos, @string);
                    break;
            }
        }

        /// <summary>
        /// Same as _apos, with the word and character spacing as leading operands when queued or
        /// reported.
        /// </summary>
        public void _quot(double aw, double ac, PdfString @string)
        {
            switch (GetTextPositioningOrShowingOperationAction(true))
            {
                case PdfContentOperationAction.Execute:
                    context._quot(aw, ac, @string);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator._quot, PdfNumber.Create(aw), PdfNumber.Create(ac), @string);
                    break;
            }
        }

        /// <summary>
        /// Text showing operator; the array of strings and adjustments is forwarded by reference.
        /// </summary>
        public void TJ(PdfArray array)
        {
            switch (GetTextPositioningOrShowingOperationAction(true))
            {
                case PdfContentOperationAction.Execute:
                    context.TJ(array);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.TJ, array);
                    break;
            }
        }

        /// <summary>
        /// Valid only in the glyph header state; anywhere else TryFix drops it. With colours
        /// allowed d0 is forwarded; without, TryFix runs the stored header in its place if that
        /// header is d1, and other modes report d0.
        /// </summary>
        public void d0(double wx, double wy)
        {
            switch (GetType3FontOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    // The state leaves the header first, so the header counts as consumed even
                    // when d0 itself is dropped or reported.
                    state = PdfContentContextState.PageDescriptionLevel;
                    if (allowColorOperators)
                    {
                        context.d0(wx, wy);
                    }
                    else
                    {
                        if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                        {
                            if (type3FontHeaderOperation.Operator == PdfContentOperator.d1)
                            {
                                // Runs the stored header on the wrapped context directly, not
                                // through this object, so it is not checked again.
                                PdfContentOperationInfoHelper.Execute(context, type3FontHeaderOperation);
                            }
                        }
                        else
                        {
                            currentAction = PdfContentOperationAction.Report;
                            InvalidColorOperation(PdfContentOperator.d0, PdfNumber.Create(wx), PdfNumber.Create(wy));
                        }
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.d0, PdfNumber.Create(wx), PdfNumber.Create(wy));
                    break;
            }
        }

        /// <summary>
        /// Mirror of d0: d1 is forwarded when colours are disallowed, and with colours allowed
        /// TryFix runs the stored header instead if it is d0. Other modes report d1.
        /// </summary>
        public void d1(double wx, double wy, double llx, double lly, double urx, double ury)
        {
            switch (GetType3FontOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    state = PdfContentContextState.PageDescriptionLevel;
                    if (!allowColorOperators)
                    {
                        context.d1(wx, wy, llx, lly, urx, ury);
                    }
                    else
                    {
                        if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                        {
                            if (type3FontHeaderOperation.Operator == PdfContentOperator.d0)
                            {
                                PdfContentOperationInfoHelper.Execute(context, type3FontHeaderOperation);
                            }
                        }
                        else
                        {
                            currentAction = PdfContentOperationAction.Report;
                            InvalidColorOperation(PdfContentOperator.d1, PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly), PdfNumber.Create(urx), PdfNumber.Create(ury));
                        }
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.d1, PdfNumber.Create(wx), PdfNumber.Create(wy), PdfNumber.Create(llx), PdfNumber.Create(lly), PdfNumber.Create(urx), PdfNumber.Create(ury));
                    break;
            }
        }

        /// <summary>
        /// Colour space and colour value operators pass the state check first and the colour check
        /// second; when colours are disallowed TryFix drops them and other modes report them.
        /// </summary>
        public void CS(PdfName name)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.CS(name);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.CS, name);
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.CS, name);
                    break;
            }
        }

        /// <summary>
        /// Same checks as CS for the non-stroking colour space.
        /// </summary>
        public void cs(PdfName name)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.cs(name);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.cs, name);
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.cs, name);
                    break;
            }
        }

        /// <summary>
        /// The components are turned into a PDF array only for queueing or reporting; forwarding
        /// passes the list unchanged.
        /// </summary>
        public void SC(IList<double> c)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.SC(c);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.SC, PdfBasicContentOperandList.CreateArrayFromColorants(c));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.SC, PdfBasicContentOperandList.CreateArrayFromColorants(c));
                    break;
            }
        }

        /// <summary>
        /// The components and the name travel together in one operand list when the call is queued
        /// or reported.
        /// </summary>
        public void SCN(IList<double> c, PdfName name)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.SCN(c, name);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.SCN, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.SCN, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                    break;
            }
        }

        /// <summary>
        /// Same checks as SC for the non-stroking colour.
        /// </summary>
        public void sc(IList<double> c)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.sc(c);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.sc, PdfBasicContentOperandList.CreateArrayFromColorants(c));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.sc, PdfBasicContentOperandList.CreateArrayFromColorants(c));
                    break;
            }
        }

        /// <summary>
        /// Same checks as SCN for the non-stroking colour.
        /// </summary>
        public void scn(IList<double> c, PdfName name)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.scn(c, name);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.scn, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.scn, PdfBasicContentOperandList.CreateArrayFromColorantsAndName(c, name));
                    break;
            }
        }

        /// <summary>
        /// Same checks as CS; one gray value.
        /// </summary>
        public void G(double gray)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.G(gray);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.G, PdfNumber.Create(gray));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.G, PdfNumber.Create(gray));
                    break;
            }
        }

        /// <summary>
        /// Same checks as G for the non-stroking colour.
        /// </summary>
        public void g(double gray)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.g(gray);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.g, PdfNumber.Create(gray));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.g, PdfNumber.Create(gray));
                    break;
            }
        }

        /// <summary>
        /// Same checks as CS; three values in the order r, g, b.
        /// </summary>
        public void RG(double r, double g, double b)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.RG(r, g, b);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.RG, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.RG, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                    break;
            }
        }

        /// <summary>
        /// Same checks as RG for the non-stroking colour.
        /// </summary>
        public void rg(double r, double g, double b)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.rg(r, g, b);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.rg, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.rg, PdfNumber.Create(r), PdfNumber.Create(g), PdfNumber.Create(b));
                    break;
            }
        }

        /// <summary>
        /// The parameters c, m, y and k hide the methods of the same names only inside this method.
        /// </summary>
        public void K(double c, double m, double y, double k)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.K(c, m, y, k);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.K, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.K, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                    break;
            }
        }

        /// <summary>
        /// Same checks as K for the non-stroking colour.
        /// </summary>
        public void k(double c, double m, double y, double k)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            context.k(c, m, y, k);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.k, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.k, PdfNumber.Create(c), PdfNumber.Create(m), PdfNumber.Create(y), PdfNumber.Create(k));
                    break;
            }
        }

        /// <summary>
        /// A shading is both a page-level operation and colour output, so it needs both checks.
        /// Forwarding it clears the remembered path and text matrix, so later implicit m or text
        /// operators start fresh.
        /// </summary>
        public void sh(PdfName name)
        {
            switch (GetPageDescriptionLevelOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    switch (GetColorOperatorAction())
                    {
                        case PdfContentOperationAction.Execute:
                            ResetLastPath();
                            ResetLastText();
                            context.sh(name);
                            break;
                        case PdfContentOperationAction.Skip:
                            break;
                        default:
                            InvalidColorOperation(PdfContentOperator.sh, name);
                            break;
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.sh, name);
                    break;
            }
        }

        /// <summary>
        /// Accepted only at page level. When colours are disallowed only image masks pass, since a
        /// stencil mask paints in the current fill colour; other images are dropped in TryFix or
        /// reported.
        /// </summary>
        public void InlineImage(PdfStream inlineImageStream)
        {
            switch (GetPageDescriptionLevelOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    if (allowColorOperators || inlineImageStream.Dictionary.GetOrCreateAttachedObject<PdfImage>().ImageMask)
                    {
                        ResetLastPath();
                        ResetLastText();
                        context.InlineImage(inlineImageStream);
                    }
                    else if (invalidOperationAction != PdfInvalidContentOperationAction.TryFix)
                    {
                        currentAction = PdfContentOperationAction.Report;
                        InvalidColorOperation(PdfContentOperator.BI, inlineImageStream);
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.BI, inlineImageStream);
                    break;
            }
        }

        /// <summary>
        /// The XObject is looked up only when colours are disallowed; a form, or a name that
        /// resolves to nothing, fails the PdfImage test and is treated like an image that is not a
        /// mask.
        /// </summary>
        public void Do(PdfName name)
        {
            switch (GetPageDescriptionLevelOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    if (allowColorOperators || resources.ExternalObjects.Get(name, 0, out _) is PdfImage image && image.ImageMask)
                    {
                        ResetLastPath();
                        ResetLastText();
                        context.Do(name);
                    }
                    else if (invalidOperationAction != PdfInvalidContentOperationAction.TryFix)
                    {
                        currentAction = PdfContentOperationAction.Report;
                        InvalidColorOperation(PdfContentOperator.Do, name);
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.Do, name);
                    break;
            }
        }

        /// <summary>
        /// A marked-content point does not nest, so no counter changes.
        /// </summary>
        public void MP(PdfName tag)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.MP(tag);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.MP, tag);
                    break;
            }
        }

        /// <summary>
        /// Same as MP; the properties are forwarded unchanged.
        /// </summary>
        public void DP(PdfName tag, PdfBasicObject properties)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    context.DP(tag, properties);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.DP, tag, properties);
                    break;
            }
        }

        /// <summary>
        /// Counts the sequence, and also counts it as part of the text object when it is opened
        /// inside one, so that ET can close it.
        /// </summary>
        public void BMC(PdfName tag)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    markedContentDepth++;
                    if (state == PdfContentContextState.TextObject)
                    {
                        textMarkedContentDepth++;
                    }

                    context.BMC(tag);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.BMC, tag);
                    break;
            }
        }

        /// <summary>
        /// Same counting as BMC; the properties are not inspected.
        /// </summary>
        public void BDC(PdfName tag, PdfBasicObject properties)
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    markedContentDepth++;
                    if (state == PdfContentContextState.TextObject)
                    {
                        textMarkedContentDepth++;
                    }

                    context.BDC(tag, properties);
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.BDC, tag, properties);
                    break;
            }
        }

        /// <summary>
        /// An EMC inside a text object may only close sequences opened in that text object.
        /// Example: BMC BT EMC ET drops the EMC in TryFix and leaves markedContentDepth at 1, for a
        /// later EMC or for Dispose to close.
        /// </summary>
        public void EMC()
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    if (markedContentDepth > 0)
                    {
                        if (state != PdfContentContextState.TextObject)
                        {
                            markedContentDepth--;

                            context.EMC();
                        }
                        else if (textMarkedContentDepth > 0)
                        {
                            markedContentDepth--;
                            textMarkedContentDepth--;

                            context.EMC();
                        }
                        else if (invalidOperationAction != PdfInvalidContentOperationAction.TryFix)
                        {
                            currentAction = PdfContentOperationAction.Report;
                            InvalidEndOperation(PdfContentOperator.EMC, PdfContentOperator.BMC, PdfContentOperator.BDC);
                        }
                    }
                    else if (invalidOperationAction != PdfInvalidContentOperationAction.TryFix)
                    {
                        currentAction = PdfContentOperationAction.Report;
                        InvalidEndOperation(PdfContentOperator.EMC, PdfContentOperator.BMC, PdfContentOperator.BDC);
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.EMC);
                    break;
            }
        }

        /// <summary>
        /// BX is accepted in any state, even inside a path or text object; in TryFix an unfinished
        /// glyph header is run first, and BX is queued only while a queue is already open.
        /// </summary>
        public void BX()
        {
            switch (GetCompatibilitySectionOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    compatibilityDepth++;

                    context.BX();
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.BX);
                    break;
            }
        }

        /// <summary>
        /// EX follows the page-or-text rules instead of the BX rules, so inside a path TryFix
        /// queues it. An EX without an open BX is dropped in TryFix and reported otherwise.
        /// </summary>
        public void EX()
        {
            switch (GetPageDescriptionLevelOrTextObjectOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    if (compatibilityDepth > 0)
                    {
                        compatibilityDepth--;

                        context.EX();
                    }
                    else if (invalidOperationAction != PdfInvalidContentOperationAction.TryFix)
                    {
                        currentAction = PdfContentOperationAction.Report;
                        InvalidEndOperation(PdfContentOperator.EX, PdfContentOperator.BX);
                    }
                    break;
                case PdfContentOperationAction.Skip:
                    break;
                default:
                    PostponeOrReportOperation(PdfContentOperator.EX);
                    break;
            }
        }

        /// <summary>
        /// Line positions, events, reports, comments and stream breaks go straight to the wrapped
        /// context without any state check.
        /// </summary>
        public PdfStreamLineInfo LineInfo => context.LineInfo;

        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested
        {
            add => context.LineInfoRequested += value;
            remove => context.LineInfoRequested -= value;
        }

        public event EventHandler DisposeRequested
        {
            add => context.DisposeRequested += value;
            remove => context.DisposeRequested -= value;
        }

        /// <summary>
        /// Public report entry; the private InvalidOperation uses it in ReportInvalid mode.
        /// </summary>
        public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
            => context.InvalidOperation(operation, details);

        /// <summary>
        /// Unknown operators are forwarded only inside a BX/EX section and are dropped without a
        /// report elsewhere, in any mode; the postpone queue is not consulted.
        /// </summary>
        public void UnknownOperation(string @operator, PdfBasicContentOperandList operands)
        {
            switch (GetUnknownOperationAction())
            {
                case PdfContentOperationAction.Execute:
                    // Forwarding one clears the remembered path and text matrix, so no later
                    // implicit m or transform restore relies on positions from before it.
                    ResetLastPath();
                    ResetLastText();

                    context.UnknownOperation(@operator, operands);
                    break;
                default:
                    break;
            }
        }

        public void BreakStream()
            => context.BreakStream();

        public void Comment(string comment)
            => context.Comment(comment);

        /// <summary>
        /// Finishes the content in a fixed order: flush the queue, close the current object, close
        /// q, marked content and BX nesting, then dispose the wrapped context. The closing
        /// operators run through this object, so they follow the same mode rules.
        /// </summary>
        public void Dispose()
        {
            if (isDisposed)
            {
                return;
            }
            isDisposed = true;
            // The clip and painter are sent while postponing, so they are queued and the painter
            // flushes the queue; the loop repeats because replaying the queue can start a new one.
            // Example: a stream that ends with m 0 0 l 10 10 g queues g, then n with no painter
            // recorded, and the flush ends the path before g runs at page level.
            while (postponeOperations)
            {
                // The clip is repeated only when the path has not been clipped already.
                if (state != PdfContentContextState.ClippingPathObject && lastClippingPathOperator != null)
                {
                    PdfContentOperationInfoHelper.Execute(this, lastClippingPathOperator.Value);
                }
                PdfContentOperationInfoHelper.Execute(this, lastPathPaintingOperator ?? PdfContentOperator.n);
            }
            switch (state)
            {
                case PdfContentContextState.PageDescriptionLevel:
                    break;
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                    }
                    else
                    {
                        // The missing header named is the one that the colour setting expects.
                        ReportMissingOperation(allowColorOperators ? PdfContentOperator.d0 : PdfContentOperator.d1);
                    }
                    break;
                case PdfContentContextState.TextObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // ET also closes the marked content opened inside the text object.
                        ET();
                    }
                    else
                    {
                        ReportMissingOperation(PdfContentOperator.ET);
                    }
                    break;
                case PdfContentContextState.PathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // Reuses the clip and painter last recorded, or n when no painter is
                        // recorded; the clip moves the state to ClippingPathObject before the
                        // painter runs.
                        if (lastClippingPathOperator != null)
                        {
                            PdfContentOperationInfoHelper.Execute(this, lastClippingPathOperator.Value);
                        }
                        PdfContentOperationInfoHelper.Execute(this, lastPathPaintingOperator ?? PdfContentOperator.n);
                    }
                    else
                    {
                        // Names the painter that would have been used in TryFix mode.
                        ReportMissingOperation(lastPathPaintingOperator ?? PdfContentOperator.n);
                    }
                    break;
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, lastPathPaintingOperator ?? PdfContentOperator.n);
                    }
                    else
                    {
                        ReportMissingOperation(lastPathPaintingOperator ?? PdfContentOperator.n);
                    }
                    break;
            }
            // Runs after the current object is closed, so in TryFix mode Q, EMC and EX execute at
            // page level.
            EndAllOperations();

            // The wrapped context is disposed last, after every closing operator has reached it.
            context.Dispose();
        }

        /// <summary>
        /// In TryFix mode each nesting kind is closed by calling its end operator until the counter
        /// reaches zero; otherwise one missing operator is reported per kind, whatever the depth. q
        /// nesting closes first, then marked content, then BX.
        /// </summary>
        private void EndAllOperations()
        {
            if (stackDepth > 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                {
                    while (stackDepth > 0)
                    {
                        // At page level each Q finds stackDepth above zero and lowers it, so the
                        // loop ends.
                        Q();
                    }
                }
                else
                {
                    ReportMissingOperation(PdfContentOperator.Q);
                }
            }
            if (markedContentDepth > 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                {
                    while (markedContentDepth > 0)
                    {
                        // Outside a text object each EMC lowers markedContentDepth, so the loop
                        // ends.
                        EMC();
                    }
                }
                else
                {
                    ReportMissingOperation(PdfContentOperator.EMC);
                }
            }
            if (compatibilityDepth > 0)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                {
                    while (compatibilityDepth > 0)
                    {
                        // Each EX lowers compatibilityDepth while it is above zero, so the loop
                        // ends.
                        EX();
                    }
                }
                else
                {
                    ReportMissingOperation(PdfContentOperator.EX);
                }
            }
        }

        /// <summary>
        /// Forgets the current point and the clip and painter of the last path; afterwards an
        /// implicit m starts at 0, 0 and Dispose falls back to n.
        /// </summary>
        private void ResetLastPath()
        {
            lastPathEndY = lastPathEndX = lastPathStartY = lastPathStartX = null;
            lastClippingPathOperator = lastPathPaintingOperator = null;
        }

        /// <summary>
        /// After this an implicit text object starts without restoring a text transform.
        /// </summary>
        private void ResetLastText()
            => lastTextMatrix = null;

        /// <summary>
        /// Called right after a painter has been queued as the last entry. The flag is cleared and
        /// the list copied and emptied first, so replayed operators run normally and may start a
        /// new queue. The queued clip (second to last) and painter (last) run first without
        /// operands to end the path, then the whole queue is replayed; the replayed clip and
        /// painter land at page level, where TryFix drops them.
        /// </summary>
        private void ExecutePostponedOperations()
        {
            postponeOperations = false;
            var operations = postponedOperations.ToArray();
            postponedOperations.Clear();
            // Example: after m 0 0 l 10 10 the queue /G1 gs W f gives W and then f to end the path
            // with clipping, and on replay gs runs at page level while W and f are skipped.
            if (operations.Length > 1 && operations[operations.Length - 2].Operator is PdfContentOperator op && (op == PdfContentOperator.W || op == PdfContentOperator.W_star))
            {
                PdfContentOperationInfoHelper.Execute(this, op);
            }
            // The queue always has at least the painter, so the last index is valid.
            PdfContentOperationInfoHelper.Execute(this, operations[operations.Length - 1].Operator);
            PdfContentOperationInfoHelper.Execute(this, operations);
        }

        /// <summary>
        /// For operators valid at page level and in text objects: executed there; in a glyph header
        /// TryFix runs the stored header and then executes; inside a path or clipping path TryFix
        /// starts queueing; other modes report.
        /// </summary>
        private PdfContentOperationAction GetPageDescriptionLevelOrTextObjectOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // Running the header through this object moves the state to page level, so
                        // the break leads to Execute.
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        break;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PathObject:
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // Setting the flag makes this operator and all that follow queue until a
                        // painter arrives.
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

        /// <summary>
        /// Stricter rules for operators valid only at page level: besides the cases above, a text
        /// object is ended with ET in TryFix or reported.
        /// </summary>
        private PdfContentOperationAction GetPageDescriptionLevelOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        break;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PathObject:
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        postponeOperations = true;
                        return PdfContentOperationAction.Postpone;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.TextObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // After ET the state is page level, so the operator executes outside the
                        // text object.
                        ET();
                        break;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
            }
            return PdfContentOperationAction.Execute;
        }

        /// <summary>
        /// For m and re: in PathObject they execute as a new subpath, while in a clipping path they
        /// are queued, since W must be followed by a painter and not by more construction.
        /// </summary>
        private PdfContentOperationAction GetBeginPathConstructionOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        break;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        postponeOperations = true;
                        return PdfContentOperationAction.Postpone;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.TextObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        ET();
                        break;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
            }
            return PdfContentOperationAction.Execute;
        }

        /// <summary>
        /// For l, c, v, y and h, which need an open path. At page level TryFix calls m at the last
        /// end point; a text object or glyph header is closed first and then falls through to the
        /// same implicit m.
        /// </summary>
        private PdfContentOperationAction GetPathConstructionOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        goto case PdfContentContextState.PageDescriptionLevel;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        postponeOperations = true;
                        return PdfContentOperationAction.Postpone;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.TextObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        ET();
                        goto case PdfContentContextState.PageDescriptionLevel;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PageDescriptionLevel:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // GetValueOrDefault gives 0 for a cleared point, so after ResetLastPath,
                        // or before any path, the implicit path starts at 0, 0.
                        m(lastPathEndX.GetValueOrDefault(), lastPathEndY.GetValueOrDefault());
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                    break;
            }
            return PdfContentOperationAction.Execute;
        }

        /// <summary>
        /// Painters execute only in PathObject or ClippingPathObject, which reach the final return;
        /// without a path TryFix skips them.
        /// </summary>
        private PdfContentOperationAction GetPathPaintingOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        goto case PdfContentContextState.PageDescriptionLevel;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PageDescriptionLevel:
                case PdfContentContextState.TextObject:
                    if (postponeOperations)
                    {
                        return PdfContentOperationAction.Postpone;
                    }
                    else if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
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

        /// <summary>
        /// Only PathObject reaches the final return, so a path can be clipped once; in a glyph
        /// header TryFix runs the header and then skips the clip.
        /// </summary>
        private PdfContentOperationAction GetPathClippingOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        goto case PdfContentContextState.PageDescriptionLevel;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PageDescriptionLevel:
                case PdfContentContextState.TextObject:
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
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

        /// <summary>
        /// A nested BT is checked here first, because the page-level helper would otherwise end the
        /// current text object with ET.
        /// </summary>
        private PdfContentOperationAction GetBeginTextOperationAction()
        {
            if (state == PdfContentContextState.TextObject)
            {
                if (postponeOperations)
                {
                    return PdfContentOperationAction.Postpone;
                }
                else if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                {
                    return PdfContentOperationAction.Skip;
                }
                else
                {
                    return PdfContentOperationAction.Report;
                }
            }
            else
            {
                return GetPageDescriptionLevelOperationAction();
            }
        }

        /// <summary>
        /// ET executes only in a text object. The default label stands before the TextObject case,
        /// but case order does not affect matching, so TextObject still breaks to Execute.
        /// </summary>
        private PdfContentOperationAction GetEndTextOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        // Once the header has run no text object is open, so the stray ET is
                        // skipped.
                        return PdfContentOperationAction.Skip;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                default:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        return PdfContentOperationAction.Skip;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.TextObject:
                    break;
            }
            return PdfContentOperationAction.Execute;
        }

        /// <summary>
        /// For text positioning and showing: in a text object they execute; inside a path TryFix
        /// queues them; at page level TryFix opens a text object, and for showing operators also
        /// restores the captured transform.
        /// </summary>
        private PdfContentOperationAction GetTextPositioningOrShowingOperationAction(bool isTextShowingOperator)
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            switch (state)
            {
                case PdfContentContextState.Type3FontHeader:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        PdfContentOperationInfoHelper.Execute(this, type3FontHeaderOperation);
                        goto case PdfContentContextState.PageDescriptionLevel;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PathObject:
                case PdfContentContextState.ClippingPathObject:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        postponeOperations = true;
                        return PdfContentOperationAction.Postpone;
                    }
                    else
                    {
                        return PdfContentOperationAction.Report;
                    }
                case PdfContentContextState.PageDescriptionLevel:
                    if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                    {
                        // BT runs through this object, so it passes the page-level checks and sets
                        // the state to TextObject before Td or Tm below execute.
                        BT();

                        if (isTextShowingOperator && lastTextMatrix.HasValue)
                        {
                            var textMatrix = lastTextMatrix.Value;
                            // An identity transform needs no operator, a translation is restored
                            // with Td from its offsets, and any other type with the full Tm.
                            switch (textMatrix.type)
                            {
                                case PdfMatrixTypes.Identity:
                                    break;
                                case PdfMatrixTypes.Translation:
                                    // After BT the line matrix is the identity, so Td with offsets
                                    // 72 and 700 gives the text matrix 1 0 0 1 72 700, the same as
                                    // the captured translation.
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

        /// <summary>
        /// d0 and d1 execute only in the glyph header state; anywhere else TryFix drops them and
        /// other modes report them.
        /// </summary>
        private PdfContentOperationAction GetType3FontOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            else if (state != PdfContentContextState.Type3FontHeader)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
                {
                    return PdfContentOperationAction.Skip;
                }
                else
                {
                    return PdfContentOperationAction.Report;
                }
            }
            else
            {
                return PdfContentOperationAction.Execute;
            }
        }

        /// <summary>
        /// For BX: any state executes except an unfinished glyph header, which TryFix runs first
        /// and other modes report.
        /// </summary>
        private PdfContentOperationAction GetCompatibilitySectionOperationAction()
        {
            if (postponeOperations)
            {
                return PdfContentOperationAction.Postpone;
            }
            else if (state == PdfContentContextState.Type3FontHeader)
            {
                if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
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

        /// <summary>
        /// Depends only on BX nesting; neither the state nor the postpone flag is consulted.
        /// </summary>
        private PdfContentOperationAction GetUnknownOperationAction()
            => compatibilityDepth > 0 ? PdfContentOperationAction.Execute : PdfContentOperationAction.Skip;

        /// <summary>
        /// Colour permission is fixed at construction, so the result depends only on the two
        /// settings: allowed executes, TryFix skips, otherwise the operator is reported.
        /// </summary>
        private PdfContentOperationAction GetColorOperatorAction()
        {
            if (allowColorOperators)
            {
                // Every colour check also stores its result in currentAction.
                return currentAction = PdfContentOperationAction.Execute;
            }
            else if (invalidOperationAction == PdfInvalidContentOperationAction.TryFix)
            {
                return currentAction = PdfContentOperationAction.Skip;
            }
            else
            {
                return currentAction = PdfContentOperationAction.Report;
            }
        }

        /// <summary>
        /// Shared default branch of the operator methods: queued while postponing, reported
        /// otherwise.
        /// </summary>
        private void PostponeOrReportOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
        {
            if (postponeOperations)
            {
                PostponeOperation(@operator, operands);
            }
            else
            {
                ReportOperation(@operator, operands);
            }
        }

        /// <summary>
        /// Keeps operator and operands together, so the replay can call the matching method with
        /// the same arguments.
        /// </summary>
        private void PostponeOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
            => postponedOperations.Add(new PdfBasicContentOperation(@operator, PdfBasicContentOperandList.Create(operands)));

        /// <summary>
        /// Reports an operator that should have appeared, with no operands.
        /// </summary>
        private void ReportMissingOperation(PdfContentOperator @operator)
            => InvalidOperation(@operator, null, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, Messages.MissingOperation(@operator.ToPdfString()), @operator.GetInfo().Page));

        /// <summary>
        /// The message names the description of the state in which the operator was not allowed.
        /// </summary>
        private void ReportOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
            => InvalidOperation(@operator, operands, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, Messages.InvalidStateOperation(state.GetDescription()), 121));

        /// <summary>
        /// Uses the general colour message; gs passes its own message to the overload below.
        /// </summary>
        private void InvalidColorOperation(PdfContentOperator @operator, params PdfBasicObject[] operands)
            => InvalidColorOperation(@operator, "The color-related operation is not allowed.", operands);

        private void InvalidColorOperation(PdfContentOperator @operator, string message, params PdfBasicObject[] operands)
            => InvalidOperation(@operator, operands, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, message, 181));

        /// <summary>
        /// The message quotes the end operator and lists each begin operator it could have matched,
        /// quoted and joined with commas.
        /// </summary>
        private void InvalidEndOperation(PdfContentOperator @operator, params PdfContentOperator[] beginOperators)
            => InvalidOperation(@operator, null, new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperation, Messages.InvalidEndOperator($"'{@operator.ToPdfString()}'", RalsaLin.Messages.Join(beginOperators.Select(op => $"'{op.ToPdfString()}'"), ", ", false)), @operator.GetInfo().Page));

        /// <summary>
        /// In ReportInvalid mode the operation goes to the wrapped context and the caller carries
        /// on; any other mode throws, which stops the calling operator method at this point.
        /// </summary>
        private void InvalidOperation(PdfContentOperator @operator, PdfBasicObject[] operands, PdfInvalidContentOperationInfo details)
        {
            var operation = new PdfBasicContentOperation(@operator, PdfBasicContentOperandList.Create(operands));
            if (invalidOperationAction == PdfInvalidContentOperationAction.ReportInvalid)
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
