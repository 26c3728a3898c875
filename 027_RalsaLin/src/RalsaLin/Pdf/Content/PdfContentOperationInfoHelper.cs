/*
 * Maps each content-stream operator to a single shared handler and runs operations against a
 * content context through that table. Operations read from a stream go through
 * ExecuteReadOperation, which has the handler validate its operands first and then either executes
 * it or reports the invalid operation to the context. The CheckOperands family gives handlers
 * ready-made count and type checks. Each check returns null when the operands fit, or a
 * PdfInvalidContentOperationInfo built from a message and the handler's Page. ToPdfString turns an
 * operator value back into its one- to three-character token.
 */
using System;
using System.Collections.Generic;

using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Content.Operations;

namespace RalsaLin.Pdf.Content
{
    internal static class PdfContentOperationInfoHelper
    {
        /// <summary>
        /// Holds one handler instance per operator, built once when the class is first used and
        /// reused for every operation and every context, so the lookups below never create
        /// handlers. An operator missing from this table makes both Execute overloads that look up
        /// directly, and GetInfo, throw KeyNotFoundException. ExecuteReadOperation returns false
        /// for such an operator instead.
        /// </summary>
        static readonly IDictionary<PdfContentOperator, IPdfContentOperationInfo>
            dictionary = new Dictionary<PdfContentOperator, IPdfContentOperationInfo>
            {
                // graphics state
                { PdfContentOperator.w, new SetLineWidthOperation() }, { PdfContentOperator.J, new SetLineCapOperation() }, { PdfContentOperator.j, new SetLineJoinOperation() }, { PdfContentOperator.M, new SetMiterLimitOperation() }, { PdfContentOperator.d, new SetDashPatternOperation() }, { PdfContentOperator.ri, new SetRenderingIntentOperation() }, { PdfContentOperator.i, new SetFlatnessOperation() }, { PdfContentOperator.gs, new SetExtendedGraphicsStateOperation() },
                { PdfContentOperator.q, new SaveGraphicsStateOperation() }, { PdfContentOperator.Q, new RestoreGraphicsStateOperation() }, { PdfContentOperator.cm, new ConcatenateMatrixOperation() },
                // path construction
                { PdfContentOperator.m, new MoveToOperation() }, { PdfContentOperator.l, new LineToOperation() }, { PdfContentOperator.c, new CurveToOperation() }, { PdfContentOperator.v, new CurveToFromCurrentOperation() }, { PdfContentOperator.y, new CurveToEndOperation() }, { PdfContentOperator.h, new ClosePathOperation() }, { PdfContentOperator.re, new AppendRectangleOperation() },
                // path painting
                { PdfContentOperator.S, new StrokePathOperation() }, { PdfContentOperator.s, new CloseAndStrokePathOperation() }, { PdfContentOperator.f, new FillPathOperation() }, { PdfContentOperator.F, new FillPathLegacyOperation() }, { PdfContentOperator.f_star, new f_star() }, { PdfContentOperator.B, new FillAndStrokePathOperation() }, { PdfContentOperator.B_star, new B_star() }, { PdfContentOperator.b, new CloseFillAndStrokePathOperation() }, { PdfContentOperator.b_star, new b_star() }, { PdfContentOperator.n, new n() },
                // clipping path
                { PdfContentOperator.W, new W() }, { PdfContentOperator.W_star, new W_star() },
                // text
                { PdfContentOperator.BT, new BT() }, { PdfContentOperator.ET, new ET() }, { PdfContentOperator.Tc, new Tc() }, { PdfContentOperator.Tw, new Tw() }, { PdfContentOperator.Tz, new Tz() }, { PdfContentOperator.TL, new TL() }, { PdfContentOperator.Tf, new Tf() }, { PdfContentOperator.Tr, new Tr() }, { PdfContentOperator.Ts, new Ts() }, { PdfContentOperator.Td, new Td() }, { PdfContentOperator.TD, new TD() }, { PdfContentOperator.Tm, new Tm() }, { PdfContentOperator.T_star, new T_star() }, { PdfContentOperator.Tj, new Tj() }, { PdfContentOperator._apos, new _apos() }, { PdfContentOperator._quot, new _quot() }, { PdfContentOperator.TJ, new TJ() },
                // type3 fonts
                { PdfContentOperator.d0, new d0() }, { PdfContentOperator.d1, new d1() },
                // color
                { PdfContentOperator.CS, new CS() }, { PdfContentOperator.cs, new cs() }, { PdfContentOperator.SC, new SC() }, { PdfContentOperator.SCN, new SCN() }, { PdfContentOperator.sc, new sc() }, { PdfContentOperator.scn, new scn() }, { PdfContentOperator.G, new G() }, { PdfContentOperator.g, new g() }, { PdfContentOperator.RG, new RG() }, { PdfContentOperator.rg, new rg() }, { PdfContentOperator.K, new K() }, { PdfContentOperator.k, new k() },
                // shading
                { PdfContentOperator.sh, new sh() },
                // inline image
                { PdfContentOperator.BI, new InlineImage() },
                // xobject
                { PdfContentOperator.Do, new Do() },
                // marked content
                { PdfContentOperator.MP, new MP() }, { PdfContentOperator.DP, new DP() }, { PdfContentOperator.BMC, new BMC() }, { PdfContentOperator.BDC, new BDC() }, { PdfContentOperator.EMC, new EMC() },
                // compatibility
                { PdfContentOperator.BX, new BX() }, { PdfContentOperator.EX, new EX() },
            };

        /// <summary>
        /// Runs a parsed operation without validating it first, passing its operand list to the
        /// handler as it is.
        /// </summary>
        public static void Execute(this IPdfBasicContentContext context, PdfBasicContentOperation operation)
        {
            dictionary[operation.Operator].Execute(operation.Operands, context);
        }

        /// <summary>
        /// Executes the operations in enumeration order through the single-operation overload. An
        /// unknown operator therefore stops the loop with an exception after the earlier operations
        /// have already run.
        /// </summary>
        public static void Execute(this IPdfBasicContentContext context, IEnumerable<PdfBasicContentOperation> operations)
        {
            foreach(var operation in operations)
                context.Execute(operation);
        }

        /// <summary>
        /// Runs the operator with a null operand list, so it suits only handlers whose Execute
        /// never reads the operands.
        /// </summary>
        public static void Execute(this IPdfBasicContentContext context, PdfContentOperator @operator)
        {
            dictionary[@operator].Execute(null, context);
        }

        /// <summary>
        /// The return value says whether the operator is known, not whether it was valid. A known
        /// operator whose operands fail validation is reported and still returns true. Only an
        /// unknown operator returns false, and then nothing is executed or reported.
        /// </summary>
        public static bool ExecuteReadOperation(this IPdfBasicContentContext context, PdfContentOperator @operator, PdfBasicContentOperandList operands)
        {
            IPdfContentOperationInfo info;
            if(dictionary.TryGetValue(@operator, out info))
            {
                // Validate returns null for acceptable operands. Otherwise its details go to the
                // context, and the handler's Execute is skipped.
                var invalidOperation = info.Validate(operands);
                if(invalidOperation == null)
                    info.Execute(operands, context);
                else
                    context.ExecuteReadInvalidOperation(@operator, operands, invalidOperation);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Packages the operator with operands.Clone() rather than the caller's list itself. With
        /// the default ReportInvalid action, the context's InvalidOperation callback receives the
        /// operation and reading can continue. Any other action value throws
        /// PdfInvalidContentOperationException instead.
        /// </summary>
        internal static void ExecuteReadInvalidOperation(this IPdfBasicContentContext context, PdfContentOperator @operator, PdfBasicContentOperandList operands, PdfInvalidContentOperationInfo details, PdfInvalidContentOperationAction invalidOperationAction = PdfInvalidContentOperationAction.ReportInvalid)
        {
            var operation = new PdfBasicContentOperation(@operator, operands.Clone());
            if(invalidOperationAction == PdfInvalidContentOperationAction.ReportInvalid)
            {
                context.InvalidOperation(operation, details);
            }
            else
                throw new PdfInvalidContentOperationException(operation, details);
        }

        /// <summary>
        /// Uses the same table lookup as Execute and throws KeyNotFoundException for an operator
        /// that has no handler.
        /// </summary>
        public static IPdfContentOperationInfo GetInfo(this PdfContentOperator @operator)
        {
            return dictionary[@operator];
        }

        /// <summary>
        /// The enum value holds the token's characters one per byte, lowest byte first. Reading
        /// stops as soon as no higher bits remain, and at most three bytes are read. For example, a
        /// value with 'T' in the low byte, 'f' in the next byte and nothing above gives "Tf".
        /// </summary>
        public static string ToPdfString(this PdfContentOperator @operator)
        {
            var x = (int)@operator;
            var symbol0 = (char)(x & 0xFF);
            x >>= 8;
            if(x == 0)
                return symbol0.ToString();
            var symbol1 = (char)(x & 0xFF);
            x >>= 8;
            if(x == 0)
                return symbol0.ToString() + symbol1;
            var symbol2 = (char)(x & 0xFF);
            return symbol0.ToString() + symbol1 + symbol2;
        }

        /// <summary>
        /// Checks an operator that takes no operands. An empty list passes, and any other count
        /// produces a count error that expects zero.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands)
        {
            if(operands.Count == 0)
                return null;
            return info.GetInvalidOperandCountInfo(operands, 0);
        }

        /// <summary>
        /// Requires exactly one operand of the given type. The count is checked before the type, so
        /// a wrong count is reported even when the types would have matched.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType)
        {
            if(operands.Count == 1)
            {
                if(operands[0].ObjectType == expectedOperandType)
                    return null;
                else
                    return info.GetInvalidOperandTypeInfo(operands, 0, expectedOperandType);
            }
            else
                return info.GetInvalidOperandCountInfo(operands, 1);
        }

        /// <summary>
        /// Works like the single-operand check but also requires the number to be an integer. A
        /// real such as 1.5 fails as a type error, with "integer" shown as the expected type.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperandsInteger(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands)
        {
            if(operands.Count == 1)
            {
                if(operands[0].ObjectType == PdfBasicObjectType.Number
                    && ((PdfNumber)operands[0]).IsInteger)
                    return null;
                else
                    return info.GetInvalidOperandTypeInfo(operands, 0, "integer");
            }
            else
                return info.GetInvalidOperandCountInfo(operands, 1);
        }

        /// <summary>
        /// Checks exactly two operands in order, and the first mismatch wins, so when both are
        /// wrong only operand 0 is reported.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperand0Type, PdfBasicObjectType expectedOperand1Type)
        {
            if(operands.Count == 2)
            {
                if(operands[0].ObjectType != expectedOperand0Type)
                    return info.GetInvalidOperandTypeInfo(operands, 0, expectedOperand0Type);

                if(operands[1].ObjectType != expectedOperand1Type)
                    return info.GetInvalidOperandTypeInfo(operands, 1, expectedOperand1Type);

                return null;
            }
            else
                return info.GetInvalidOperandCountInfo(operands, 2);
        }

        /// <summary>
        /// Works like the two-type check, except that the second operand may be any type in the
        /// PdfValueTypes set, tested with HasType.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperand0Type, PdfValueTypes expectedOperand1Type)
        {
            if(operands.Count == 2)
            {
                if(operands[0].ObjectType != expectedOperand0Type)
                    return info.GetInvalidOperandTypeInfo(operands, 0, expectedOperand0Type);

                if(!expectedOperand1Type.HasType(operands[1].ObjectType))
                    return info.GetInvalidOperandTypeInfo(operands, 1, expectedOperand1Type);

                return null;
            }
            else
                return info.GetInvalidOperandCountInfo(operands, 2);
        }

        /// <summary>
        /// Requires exactly three operands, each with its own expected type, and reports the first
        /// index that mismatches.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperand0Type, PdfBasicObjectType expectedOperand1Type, PdfBasicObjectType expectedOperand2Type)
        {
            if(operands.Count == 3)
            {
                if(operands[0].ObjectType != expectedOperand0Type)
                    return info.GetInvalidOperandTypeInfo(operands, 0, expectedOperand0Type);

                if(operands[1].ObjectType != expectedOperand1Type)
                    return info.GetInvalidOperandTypeInfo(operands, 1, expectedOperand1Type);

                if(operands[2].ObjectType != expectedOperand2Type)
                    return info.GetInvalidOperandTypeInfo(operands, 2, expectedOperand2Type);

                return null;
            }
            else
                return info.GetInvalidOperandCountInfo(operands, 3);
        }

        /// <summary>
        /// Requires a fixed count of operands that all share one type. For example, with
        /// expectedOperandCount 6 and type Number, five numbers give a count error. Six operands
        /// with a Name at index 2 give a type error at index 2.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType, int expectedOperandCount)
        {
            if(operands.Count == expectedOperandCount)
            {
                for(int o = 0; o < operands.Count; o++)
                {
                    if(operands[o].ObjectType != expectedOperandType)
                        return info.GetInvalidOperandTypeInfo(operands, o, expectedOperandType);
                }
                return null;
            }
            else
                return info.GetInvalidOperandCountInfo(operands, expectedOperandCount);
        }

        /// <summary>
        /// Accepts any non-empty run of operands of one type. An empty list gets the fixed "at
        /// least one operand" message rather than a comparison of counts.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperandsAll(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType)
        {
            if(operands.Count > 0)
            {
                for(int o = 0; o < operands.Count; o++)
                {
                    if(operands[o].ObjectType != expectedOperandType)
                        return info.GetInvalidOperandTypeInfo(operands, o, expectedOperandType);
                }
                return null;
            }
            else
                return info.GetInvalidOperandCountInfo();
        }

        /// <summary>
        /// Every operand except the last must have the base type, and the last may have it or any
        /// type in the alternative set. For [Number, Number, Name] with Number as the base type,
        /// the result is null only if the set contains Name.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperandsAll(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType, PdfValueTypes expectedAlternativeLastOperandType)
        {
            if(operands.Count > 0)
            {
                for(int o = 0; o < operands.Count - 1; o++)
                {
                    if(operands[o].ObjectType != expectedOperandType)
                        return info.GetInvalidOperandTypeInfo(operands, o, expectedOperandType);
                }

                // With a single operand the loop above runs zero times, so only this last-operand
                // test applies.
                var operandType = operands[operands.Count - 1].ObjectType;
                if(operandType == expectedOperandType || expectedAlternativeLastOperandType.HasType(operandType))
                    return null;
                else
                    return info.GetInvalidOperandTypeInfo(operands, operands.Count - 1, expectedAlternativeLastOperandType);
            }
            else
                return info.GetInvalidOperandCountInfo();
        }

        static PdfInvalidContentOperationInfo GetInvalidOperandCountInfo(this IPdfContentOperationInfo info)
        {
            return info.GetInvalidOperandCountInfo("The operation does not have at least one operand.");
        }

        static PdfInvalidContentOperationInfo GetInvalidOperandCountInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int expectedOperandCount)
        {
            // A count of 1 gets its own message. Every other expected count, including 0, uses the
            // general message, which gives both the actual and the expected count.
            return info.GetInvalidOperandCountInfo(expectedOperandCount != 1 ? Messages.InvalidNumberOfOperands(operands.Count, expectedOperandCount) : Messages.NotOneOperand(operands.Count));
        }

        /// <summary>
        /// These three overloads differ only in how the expected type is written into the message.
        /// Each reads the actual type of the operand at operandIndex, so the index must be within
        /// the list.
        /// </summary>
        static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int operandIndex, PdfBasicObjectType expectedOperandType)
        {
            return info.GetInvalidOperandTypeInfo(Messages.InvalidOperandType(operandIndex, operands[operandIndex].ObjectType.ToPdfString(), expectedOperandType.ToPdfString()), operandIndex);
        }

        static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int operandIndex, PdfValueTypes expectedOperandType)
        {
            return info.GetInvalidOperandTypeInfo(Messages.InvalidOperandType(operandIndex, operands[operandIndex].ObjectType.ToPdfString(), expectedOperandType.ToPdfString()), operandIndex);
        }

        static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int operandIndex, string expectedOperandType)
        {
            return info.GetInvalidOperandTypeInfo(Messages.InvalidOperandType(operandIndex, operands[operandIndex].ObjectType.ToPdfString(), expectedOperandType), operandIndex);
        }

        static PdfInvalidContentOperationInfo GetInvalidOperandCountInfo(this IPdfContentOperationInfo info, string message)
        {
            // Count errors carry no operand index, unlike type errors below. Both kinds take the
            // page from the handler.
            return new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidNumberOfOperands, message, info.Page);
        }

        static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, string message, int operandIndex)
        {
            return new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperandType, message, operandIndex, info.Page);
        }
    }
}
