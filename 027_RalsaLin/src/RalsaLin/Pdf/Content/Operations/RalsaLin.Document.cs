/*
 * Each sealed class describes one content-stream operator through IPdfContentOperationInfo: a
 * fixed operator value, a category, a constant Page number, an Execute method that unpacks the
 * operand list and calls the matching method of IPdfBasicContentContext, and a Validate method
 * that hands the list to PdfContentOperationInfoHelper with the operand types it expects. None of
 * the classes has fields, so one instance can serve any number of calls. Execute casts operands
 * directly and never calls Validate itself, so a caller that wants checked input must call
 * Validate first and act on its result. SCN and scn are the only classes that choose between two
 * forms of their context call, based on the type of the last operand.
 */
namespace RalsaLin.Pdf.Content.Operations
{
    using System.Linq;
    using RalsaLin.Pdf.Objects;

    /// <summary>
    /// Takes no operands: Validate passes no expected types, and Execute ignores the list and calls
    /// context.b_star() with no arguments.
    /// </summary>
    internal sealed class b_star : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.b_star; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.PathPainting; }}
        /// <summary>
        /// Page is a constant returned as-is; b_star and n share the value 143, so a Page value
        /// does not single out one class.
        /// </summary>
        public int Page { get { return 143; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.b_star(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// Same shape as b_star, down to category and Page; only the operator and the context method
    /// differ. b_star, n, W, W_star, BT, ET and T_star all follow this no-operand pattern, so a
    /// change to one of them usually applies to all seven.
    /// </summary>
    internal sealed class n : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.n; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.PathPainting; }}
        public int Page { get { return 143; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.n(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// Filed under ClippingPaths rather than PathPainting; like W_star it takes no operands and
    /// only forwards the call.
    /// </summary>
    internal sealed class W : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.W; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.ClippingPaths; }}
        public int Page { get { return 146; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.W(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// Pairs with W: same category and Page value, with its own operator and context method.
    /// </summary>
    internal sealed class W_star : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.W_star; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.ClippingPaths; }}
        public int Page { get { return 146; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.W_star(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// Opens the TextObjects category; Execute forwards with no arguments, and this class keeps no
    /// record of whether a text object is open.
    /// </summary>
    internal sealed class BT : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.BT; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextObjects; }}
        public int Page { get { return 256; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.BT(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// Counterpart to BT with the same category and Page; it also keeps no state, so any pairing of
    /// the two is not checked here.
    /// </summary>
    internal sealed class ET : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.ET; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextObjects; }}
        public int Page { get { return 256; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.ET(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// One numeric operand: Validate asks for a single Number, and Execute casts operands[0] to
    /// PdfNumber and passes only its Value. Tc, Tw, Tz, TL, Ts, G and g all use this single-number
    /// pattern.
    /// </summary>
    internal sealed class Tc : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tc; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 251; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tc(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Same shape as Tc, with the same category and Page value; only the operator and the context
    /// method differ.
    /// </summary>
    internal sealed class Tw : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tw; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 251; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tw(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Same single-number shape as Tc and Tw, again with Page 251 under TextState.
    /// </summary>
    internal sealed class Tz : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tz; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 251; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tz(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Single Number like Tc, but its Page value is 252 rather than 251.
    /// </summary>
    internal sealed class TL : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.TL; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 252; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.TL(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Two operands in a fixed order, a Name first and then a Number. Validate lists the types in
    /// that order, and Execute reads index 0 as PdfName and index 1 as PdfNumber, so reordering one
    /// method without the other breaks the match between them.
    /// </summary>
    internal sealed class Tf : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tf; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 252; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tf((PdfName)operands[0], ((PdfNumber)operands[1]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// The only class here that reads a PdfInteger rather than a PdfNumber, and it validates with
    /// CheckOperandsInteger instead of naming a type. If Validate is changed to accept other
    /// numbers, the cast in Execute has to change with it.
    /// </summary>
    internal sealed class Tr : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tr; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 252; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tr(((PdfInteger)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperandsInteger(this, operands); }
    }
    /// <summary>
    /// Single Number like Tc, sharing Page 252 with TL, Tf and Tr under TextState.
    /// </summary>
    internal sealed class Ts : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Ts; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextState; }}
        public int Page { get { return 252; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Ts(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Two Numbers passed in order as the first and second arguments; Validate spells out both
    /// types rather than using the count overload that d0 uses for the same shape.
    /// </summary>
    internal sealed class Td : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Td; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextPositioning; }}
        public int Page { get { return 257; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Td(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Same operand shape as Td, differing only in operator and in which context method receives
    /// the pair, so keep the two Validate lists in step.
    /// </summary>
    internal sealed class TD : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.TD; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextPositioning; }}
        public int Page { get { return 257; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.TD(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Six Numbers read from indices 0 through 5 in order. Validate uses the overload that takes
    /// one type and a count, the form also used by d1 (6), RG and rg (3), K and k (4) and d0 (2).
    /// </summary>
    internal sealed class Tm : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tm; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextPositioning; }}
        public int Page { get { return 258; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tm(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value, ((PdfNumber)operands[4]).Value, ((PdfNumber)operands[5]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6); }
    }
    /// <summary>
    /// No operands, filed under TextPositioning; like the other no-operand classes it only forwards
    /// the call.
    /// </summary>
    internal sealed class T_star : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.T_star; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextPositioning; }}
        public int Page { get { return 258; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.T_star(); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands); }
    }
    /// <summary>
    /// One String operand, passed to the context as the PdfString object itself rather than as an
    /// unwrapped value, unlike the number-taking classes, which pass .Value.
    /// </summary>
    internal sealed class Tj : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.Tj; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextShowing; }}
        public int Page { get { return 258; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.Tj((PdfString)operands[0]); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.String); }
    }
    /// <summary>
    /// Same single-String shape as Tj, with the same category and Page value.
    /// </summary>
    internal sealed class _apos : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator._apos; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextShowing; }}
        public int Page { get { return 258; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context._apos((PdfString)operands[0]); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.String); }
    }
    /// <summary>
    /// Three operands in fixed order, two Numbers then a String. Execute unwraps the two numbers to
    /// their Value but passes the string as a PdfString; for operands (1, 2, a string) the context
    /// receives 1, 2 and that string object.
    /// </summary>
    internal sealed class _quot : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator._quot; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextShowing; }}
        public int Page { get { return 259; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context._quot(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, (PdfString)operands[2]); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, PdfBasicObjectType.Number, PdfBasicObjectType.String); }
    }
    /// <summary>
    /// One Array operand handed over whole as a PdfArray; its elements are neither checked nor
    /// unpacked here, so their handling is left to the context.
    /// </summary>
    internal sealed class TJ : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.TJ; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.TextShowing; }}
        public int Page { get { return 259; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.TJ((PdfArray)operands[0]); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Array); }
    }
    /// <summary>
    /// Type3Fonts category with two Numbers; Validate uses the count overload with 2 where Td lists
    /// two types, and Execute reads indices 0 and 1.
    /// </summary>
    internal sealed class d0 : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.d0; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Type3Fonts; }}
        public int Page { get { return 268; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.d0(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 2); }
    }
    /// <summary>
    /// Six Numbers like Tm, with the same count-6 validation; Execute passes them in index order 0
    /// to 5.
    /// </summary>
    internal sealed class d1 : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.d1; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Type3Fonts; }}
        public int Page { get { return 269; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.d1(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value, ((PdfNumber)operands[4]).Value, ((PdfNumber)operands[5]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 6); }
    }
    /// <summary>
    /// One Name operand passed on as a PdfName object. CS and cs differ only in operator and
    /// context method; both fall under Color with Page 179.
    /// </summary>
    internal sealed class CS : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.CS; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 179; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.CS((PdfName)operands[0]); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name); }
    }
    /// <summary>
    /// Counterpart of CS with identical validation and forwarding.
    /// </summary>
    internal sealed class cs : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.cs; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 179; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.cs((PdfName)operands[0]); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Name); }
    }
    /// <summary>
    /// Accepts a variable number of operands: Validate uses CheckOperandsAll with Number, and
    /// Execute passes the whole list to context.SC without reading or counting it, so the context
    /// gets exactly as many values as the stream supplied.
    /// </summary>
    internal sealed class SC : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.SC; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.SC(operands); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Like SC, but the final operand may be a name; Execute splits the list on that before calling
    /// the two-argument context method.
    /// </summary>
    internal sealed class SCN : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.SCN; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            // Reading index Count - 1 needs at least one operand; an empty list has no such index.
            PdfBasicObject o = operands[operands.Count - 1];
            // A Number in last place means there is no name, so the full list goes on as component
            // values and the name argument is null; for (0.2, 0.4, 0.6) context.SCN gets all three
            // and null. Otherwise the last operand is cast to PdfName, and the operands before it
            // are passed through LINQ Take, which is evaluated lazily over the same list: for
            // (0.2, 0.4, /P1) the context gets a sequence yielding 0.2 and 0.4, plus the name.
            if (o.ObjectType == PdfBasicObjectType.Number)
                context.SCN(operands, null);
            else
                context.SCN(operands.Count > 1 ? operands.Take(operands.Count - 1) : null, (PdfName)o);
        }

        /// <summary>
        /// Differs from SC's check only by the added PdfValueTypes.Number | PdfValueTypes.Name
        /// argument. The name branch in Execute relies on this check, since (PdfName)o throws for
        /// any last operand that is neither a number nor a name.
        /// </summary>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number, PdfValueTypes.Number | PdfValueTypes.Name); }
    }
    /// <summary>
    /// Lowercase counterpart of SC, with identical validation; the whole list is forwarded
    /// untouched.
    /// </summary>
    internal sealed class sc : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.sc; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.sc(operands); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Mirror of SCN for its own operator; the same last-operand split applies, so a change to
    /// either Execute should be made to both.
    /// </summary>
    internal sealed class scn : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.scn; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        {
            PdfBasicObject o = operands[operands.Count - 1];
            // When the name is the only operand, as in (/P0), the operand argument is null rather
            // than an empty sequence, so the context must handle a null first argument.
            if (o.ObjectType == PdfBasicObjectType.Number)
                context.scn(operands, null);
            else
                context.scn(operands.Count > 1 ? operands.Take(operands.Count - 1) : null, (PdfName)o);
        }

        /// <summary>
        /// Same validation as SCN, so the two classes accept exactly the same operand lists.
        /// </summary>
        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperandsAll(this, operands, PdfBasicObjectType.Number, PdfValueTypes.Number | PdfValueTypes.Name); }
    }
    /// <summary>
    /// Single Number under Color; G and g forward the same unwrapped value to different context
    /// methods.
    /// </summary>
    internal sealed class G : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.G; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.G(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Counterpart of G with the same single-number check and Page value.
    /// </summary>
    internal sealed class g : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.g; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.g(((PdfNumber)operands[0]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number); }
    }
    /// <summary>
    /// Three Numbers read from indices 0, 1 and 2, checked by the count overload with 3.
    /// </summary>
    internal sealed class RG : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.RG; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.RG(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 3); }
    }
    /// <summary>
    /// Counterpart of RG with the same three-number check and argument order.
    /// </summary>
    internal sealed class rg : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.rg; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.rg(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 3); }
    }
    /// <summary>
    /// Four Numbers read from indices 0 to 3 in order, checked by the count overload with 4.
    /// </summary>
    internal sealed class K : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.K; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.K(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 4); }
    }
    /// <summary>
    /// Counterpart of K with the same four-number check and argument order; this is the last of the
    /// Color classes that share Page 180.
    /// </summary>
    internal sealed class k : IPdfContentOperationInfo
    {
        public PdfContentOperator Operator { get { return PdfContentOperator.k; }}
        public PdfContentOperatorCategory Category { get { return PdfContentOperatorCategory.Color; }}
        public int Page { get { return 180; }}

        public void Execute(PdfBasicContentOperandList operands, IPdfBasicContentContext context)
        { context.k(((PdfNumber)operands[0]).Value, ((PdfNumber)operands[1]).Value, ((PdfNumber)operands[2]).Value, ((PdfNumber)operands[3]).Value); }

        public PdfInvalidContentOperationInfo Validate(PdfBasicContentOperandList operands)
        { return PdfContentOperationInfoHelper.CheckOperands(this, operands, PdfBasicObjectType.Number, 4); }
    }
}
