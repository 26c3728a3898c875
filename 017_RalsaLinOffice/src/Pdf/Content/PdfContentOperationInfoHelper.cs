/*
 * Dispatches PDF content-stream operations to per-operator handlers held in a static table keyed
 * by PdfContentOperator, and supplies the operand checks those handlers use. On the read path,
 * ExecuteReadOperation looks an operator up, asks its handler to validate the operands, and then
 * either executes it or hands an invalid-operation record to the context. The CheckOperands family
 * builds those records, and a count error always takes precedence over a type error. The Execute
 * overloads skip validation entirely. ToPdfString turns an operator's packed integer value back
 * into its keyword characters.
 */
using System.Collections.Generic;

using RalsaLin.Office.Pdf.Content.Operations;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
    internal static class PdfContentOperationInfoHelper
    {
        /// <summary>
        /// Runs a single operation without validation; the dictionary indexer throws
        /// KeyNotFoundException when the operator has no entry in the table.
        /// </summary>
        public static void Execute(this IPdfBasicContentContext context, PdfBasicContentOperation operation)
        {
            dictionary[operation.Operator].Execute(operation.Operands, context);
        }

        /// <summary>
        /// Executes operations in enumeration order through the single-operation overload, so an
        /// unknown operator stops the sequence with an exception after the earlier operations have
        /// already run.
        /// </summary>
        public static void Execute(this IPdfBasicContentContext context, IEnumerable<PdfBasicContentOperation> operations)
        {
            foreach (var operation in operations)
            {
                context.Execute(operation);
            }
        }

        /// <summary>
        /// Runs an operator with a null operand list, for callers that have no operands; like the
        /// other Execute overloads it neither validates nor tolerates an operator missing from the
        /// table.
        /// </summary>
        public static void Execute(this IPdfBasicContentContext context, PdfContentOperator @operator)
        {
            dictionary[@operator].Execute(null, context);
        }

        /// <summary>
        /// Reading entry point: the result only tells whether the operator is in the table, not
        /// whether its operands were valid; false means nothing was executed or reported, leaving
        /// the unknown keyword to the caller.
        /// </summary>
        public static bool ExecuteReadOperation(this IPdfBasicContentContext context, PdfContentOperator @operator, PdfBasicContentOperandList operands)
        {
            IPdfContentOperationInfo info;

            if (dictionary.TryGetValue(@operator, out info))
            {
                // Validate returns null for acceptable operands and otherwise a description of the
                // problem, of the kind built by the CheckOperands helpers below.
                var invalidOperationDetails = info.Validate(operands);

                if (invalidOperationDetails == null)
                {
                    info.Execute(operands, context);
                }
                else
                {
                    // Report invalid operation
                    context.ExecuteReadInvalidOperation(
                        @operator,
                        operands,
                        details: invalidOperationDetails);
                }

                // True for both the executed and the reported case.
                return true;
            }

            return false;
        }

        /// <summary>
        /// Records or rejects an operation whose operands failed validation. With the default
        /// ReportInvalid action the context receives the operation and details through
        /// InvalidOperation; any other action throws PdfInvalidContentOperationException carrying
        /// the same pair. ExecuteReadOperation always uses the default, so the read path reports
        /// rather than throws.
        /// </summary>
        internal static void ExecuteReadInvalidOperation(this IPdfBasicContentContext context, PdfContentOperator @operator, PdfBasicContentOperandList operands, PdfInvalidContentOperationInfo details, PdfInvalidContentOperationAction invalidOperationAction = PdfInvalidContentOperationAction.ReportInvalid)
        {
            // Built before the branch so the report and the exception carry the same operation
            // object.
            var invalidOperation = new PdfBasicContentOperation(@operator, operands.Clone());

            if (invalidOperationAction == PdfInvalidContentOperationAction.ReportInvalid)
            {
                context.InvalidOperation(
                invalidOperation,
                details);
            }
            else
            {
                throw new PdfInvalidContentOperationException(invalidOperation, details);
            }
        }

        /// <summary>
        /// Exposes the handler for an operator; throws KeyNotFoundException for operators absent
        /// from the table.
        /// </summary>
        public static IPdfContentOperationInfo GetInfo(this PdfContentOperator @operator)
        {
            return dictionary[@operator];
        }

        /// <summary>
        /// Unpacks up to three keyword characters stored one per byte, lowest byte first, stopping
        /// once the remaining value is zero. Example: 0x6D63 gives ch 'c' from 0x63, leaves 0x6D,
        /// gives ch2 'm', then leaves 0, so the result is "cm".
        /// </summary>
        public static string ToPdfString(this PdfContentOperator @operator)
        {
            // Taken from the composition in ContentScanner.MatchKeyword

            var value = (int)@operator;
            char ch = (char)(value & 0xFF);

            value >>= 8;

            // Nothing left above the first byte means a one-character keyword.
            if (value == 0)
            {
                return ch.ToString();
            }

            char ch2 = (char)(value & 0xFF);

            value >>= 8;

            if (value == 0)
            {
                return ch.ToString() + ch2.ToString();
            }

            // Bits above the third byte are not read.
            char ch3 = (char)(value & 0xFF);

            return ch.ToString() + ch2.ToString() + ch3.ToString();
        }

        /// <summary>
        /// Accepts only an empty operand list; any operand yields a count error with expected count
        /// 0, which takes the general count message rather than the one-operand message.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands)
        {
            if (operands.Count == 0)
            {
                return null; // OK
            }

            return info.GetInvalidOperandCountInfo(operands, 0);
        }

        /// <summary>
        /// Requires exactly one operand of the given type; the type is examined only once the count
        /// matches, so two operands of the wrong type still produce a count error, not a type
        /// error.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType)
        {
            if (operands.Count == 1)
            {
                if (operands[0].ObjectType == expectedOperandType)
                {
                    return null; // OK
                }

                return info.GetInvalidOperandTypeInfo(operands, operandIndex: 0, expectedOperandType: expectedOperandType);
            }

            return info.GetInvalidOperandCountInfo(operands, expectedOperandCount: 1);
        }

        /// <summary>
        /// Like the single-type check, but the operand must also be a PdfNumber whose IsInteger is
        /// true; a real such as 1.5 is reported as a type error against the text "integer". The
        /// cast is reached only after ObjectType is Number, because &amp;&amp; short-circuits.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperandsInteger(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands)
        {
            if (operands.Count == 1)
            {
                if (operands[0].ObjectType == PdfBasicObjectType.Number && ((PdfNumber)(object)operands[0]).IsInteger)
                {
                    return null; // OK
                }

                return info.GetInvalidOperandTypeInfo(operands, operandIndex: 0, expectedOperandType: "integer");
            }

            return info.GetInvalidOperandCountInfo(operands, expectedOperandCount: 1);
        }

        /// <summary>
        /// Checks exactly two operands in order and reports only the first mismatch, so when both
        /// are wrong the error names operand 0.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperand0Type, PdfBasicObjectType expectedOperand1Type)
        {
            if (operands.Count == 2)
            {
                if (operands[0].ObjectType != expectedOperand0Type)
                {
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: 0, expectedOperandType: expectedOperand0Type);
                }

                if (operands[1].ObjectType != expectedOperand1Type)
                {
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: 1, expectedOperandType: expectedOperand1Type);
                }

                return null; // OK
            }

            return info.GetInvalidOperandCountInfo(operands, expectedOperandCount: 2);
        }

        /// <summary>
        /// Same two-operand check, except the second operand passes when its ObjectType is any type
        /// set in the PdfValueTypes value, and the error then lists that whole set as expected.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperand0Type, PdfValueTypes expectedOperand1Type)
        {
            if (operands.Count == 2)
            {
                if (operands[0].ObjectType != expectedOperand0Type)
                {
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: 0, expectedOperandType: expectedOperand0Type);
                }

                if (expectedOperand1Type.HasType(operands[1].ObjectType))
                {
                    return null; // OK
                }

                return info.GetInvalidOperandTypeInfo(operands, operandIndex: 1, expectedOperandType: expectedOperand1Type);
            }

            return info.GetInvalidOperandCountInfo(operands, expectedOperandCount: 2);
        }

        /// <summary>
        /// Three-operand variant of the same pattern: count first, then each position in order,
        /// first mismatch wins.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperand0Type, PdfBasicObjectType expectedOperand1Type, PdfBasicObjectType expectedOperand2Type)
        {
            if (operands.Count == 3)
            {
                if (operands[0].ObjectType != expectedOperand0Type)
                {
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: 0, expectedOperandType: expectedOperand0Type);
                }

                if (operands[1].ObjectType != expectedOperand1Type)
                {
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: 1, expectedOperandType: expectedOperand1Type);
                }

                if (operands[2].ObjectType != expectedOperand2Type)
                {
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: 2, expectedOperandType: expectedOperand2Type);
                }

                return null; // OK
            }

            return info.GetInvalidOperandCountInfo(operands, expectedOperandCount: 3);
        }

        /// <summary>
        /// Fixed count with one type for every position. Example: expecting 6 Number operands and
        /// getting [1 0 0 1 /X 0] gives a type error at index 4, while getting five numbers gives a
        /// count error of 5 against 6.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperands(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType, int expectedOperandCount)
        {
            if (operands.Count == expectedOperandCount)
            {
                for (int i = 0; i < operands.Count; i++)
                {
                    if (operands[i].ObjectType != expectedOperandType)
                    {
                        return info.GetInvalidOperandTypeInfo(operands, operandIndex: i, expectedOperandType: expectedOperandType);
                    }
                }

                return null; // OK
            }

            return info.GetInvalidOperandCountInfo(operands, expectedOperandCount: expectedOperandCount);
        }

        /// <summary>
        /// Accepts any non-empty run of operands all of one type; an empty list yields the fixed
        /// at-least-one message rather than a count comparison.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperandsAll(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType)
        {
            if (operands.Count > 0)
            {
                for (int i = 0; i < operands.Count; i++)
                {
                    if (operands[i].ObjectType != expectedOperandType)
                    {
                        return info.GetInvalidOperandTypeInfo(operands, operandIndex: i, expectedOperandType: expectedOperandType);
                    }
                }

                return null; // OK
            }

            return info.GetInvalidOperandCountInfo(); // At least one
        }

        /// <summary>
        /// Like CheckOperandsAll, but the last operand may also be any type in the alternative set.
        /// Example: with Number and an alternative set containing Name, [0.2 0.4 /P] passes while
        /// [/P 0.4] fails at index 0. A single operand skips the loop and is judged only as the
        /// last.
        /// </summary>
        internal static PdfInvalidContentOperationInfo CheckOperandsAll(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, PdfBasicObjectType expectedOperandType, PdfValueTypes expectedAlternativeLastOperandType)
        {
            if (operands.Count > 0)
            {
                for (int i = 0; i < (operands.Count - 1); i++)
                {
                    if (operands[i].ObjectType != expectedOperandType)
                    {
                        return info.GetInvalidOperandTypeInfo(operands, operandIndex: i, expectedOperandType: expectedOperandType);
                    }
                }

                var lastType = operands[operands.Count - 1].ObjectType;

                if (lastType == expectedOperandType || expectedAlternativeLastOperandType.HasType(lastType)) // The last might be any alternative
                {
                    return null; // OK
                }
                else
                {
                    // The error names only the alternative set as expected, even though the base
                    // type is also accepted in the last position.
                    return info.GetInvalidOperandTypeInfo(operands, operandIndex: operands.Count - 1, expectedOperandType: expectedAlternativeLastOperandType);
                }
            }

            return info.GetInvalidOperandCountInfo(); // At least one
        }

        private static PdfInvalidContentOperationInfo GetInvalidOperandCountInfo(this IPdfContentOperationInfo info)
        {
            return info.GetInvalidOperandCountInfo("The operation does not have at least one operand.");
        }

        /// <summary>
        /// Picks the NotOneOperand message when exactly one operand was expected and the general
        /// count message otherwise; both receive the actual count.
        /// </summary>
        private static PdfInvalidContentOperationInfo GetInvalidOperandCountInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int expectedOperandCount)
        {
            return info.GetInvalidOperandCountInfo(
                expectedOperandCount == 1
                    ? Messages.NotOneOperand(operands.Count)
                    : Messages.InvalidNumberOfOperands(operands.Count, expectedOperandCount));
        }

        /// <summary>
        /// The three type-error overloads differ only in how the expected type is rendered: a
        /// single object type, a set of types, or free text such as "integer"; the actual type
        /// always comes from the operand at operandIndex.
        /// </summary>
        private static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int operandIndex, PdfBasicObjectType expectedOperandType)
        {
            return info.GetInvalidOperandTypeInfo(
                Messages.InvalidOperandType(operandIndex, operands[operandIndex].ObjectType.ToPdfString(), expectedOperandType.ToPdfString()),
                operandIndex);
        }

        private static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int operandIndex, PdfValueTypes expectedOperandType)
        {
            return info.GetInvalidOperandTypeInfo(
                Messages.InvalidOperandType(operandIndex, operands[operandIndex].ObjectType.ToPdfString(), expectedOperandType.ToPdfString()),
                operandIndex);
        }

        private static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, PdfBasicContentOperandList operands, int operandIndex, string expectedOperandType)
        {
            return info.GetInvalidOperandTypeInfo(
                Messages.InvalidOperandType(operandIndex, operands[operandIndex].ObjectType.ToPdfString(), expectedOperandType),
                operandIndex);
        }

        /// <summary>
        /// Count errors carry no operand index, only the handler's Page.
        /// </summary>
        private static PdfInvalidContentOperationInfo GetInvalidOperandCountInfo(this IPdfContentOperationInfo info, string message)
        {
            return new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidNumberOfOperands, message, info.Page);
        }

        /// <summary>
        /// Type errors also record the failing operand index alongside Page.
        /// </summary>
        private static PdfInvalidContentOperationInfo GetInvalidOperandTypeInfo(this IPdfContentOperationInfo info, string message, int operandIndex)
        {
            return new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperandType, message, operandIndex, info.Page);
        }

        /// <seealso cref="ContentScanner.MatchKeyword"/>
        /// <seealso cref="PdfContentOperationInfoHelper.ExecuteReadOperation(IPdfBasicContentContext, PdfContentOperator, PdfBasicContentOperandList)"/>
        /// <seealso cref="PdfContentOperationInfoHelper.ExecuteReadInvalidOperation(IPdfBasicContentContext, PdfContentOperator, PdfBasicContentOperandList, PdfInvalidContentOperationInfo, PdfInvalidContentOperationAction)"/>
        private static readonly IDictionary<PdfContentOperator, IPdfContentOperationInfo> dictionary = new Dictionary<PdfContentOperator, IPdfContentOperationInfo>
        {
            { PdfContentOperator.w, new Operations.w() },
            { PdfContentOperator.J, new Operations.J() },
            { PdfContentOperator.j, new Operations.j() },
            { PdfContentOperator.M, new Operations.M() },
            { PdfContentOperator.d, new Operations.d() },
            { PdfContentOperator.ri, new Operations.ri() },
            { PdfContentOperator.i, new Operations.i() },
            { PdfContentOperator.gs, new Operations.gs() },
            { PdfContentOperator.q, new Operations.q() },
            { PdfContentOperator.Q, new Operations.Q() },
            { PdfContentOperator.cm, new Operations.cm() },
            { PdfContentOperator.m, new Operations.m() },
            { PdfContentOperator.l, new Operations.l() },
            { PdfContentOperator.c, new Operations.c() },
            { PdfContentOperator.v, new Operations.v() },
            { PdfContentOperator.y, new Operations.y() },
            { PdfContentOperator.h, new Operations.h() },
            { PdfContentOperator.re, new Operations.re() },
            { PdfContentOperator.S, new Operations.S() },
            { PdfContentOperator.s, new Operations.s() },
            { PdfContentOperator.f, new Operations.f() },
            { PdfContentOperator.F, new Operations.F() },
            { PdfContentOperator.f_star, new Operations.f_star() },
            { PdfContentOperator.B, new Operations.B() },
            { PdfContentOperator.B_star, new Operations.B_star() },
            { PdfContentOperator.b, new Operations.b() },
            { PdfContentOperator.b_star, new Operations.b_star() },
            { PdfContentOperator.n, new Operations.n() },
            { PdfContentOperator.W, new Operations.W() },
            { PdfContentOperator.W_star, new Operations.W_star() },
            { PdfContentOperator.BT, new Operations.BT() },
            { PdfContentOperator.ET, new Operations.ET() },
            { PdfContentOperator.Tc, new Operations.Tc() },
            { PdfContentOperator.Tw, new Operations.Tw() },
            { PdfContentOperator.Tz, new Operations.Tz() },
            { PdfContentOperator.TL, new Operations.TL() },
            { PdfContentOperator.Tf, new Operations.Tf() },
            { PdfContentOperator.Tr, new Operations.Tr() },
            { PdfContentOperator.Ts, new Operations.Ts() },
            { PdfContentOperator.Td, new Operations.Td() },
            { PdfContentOperator.TD, new Operations.TD() },
            { PdfContentOperator.Tm, new Operations.Tm() },
            { PdfContentOperator.T_star, new Operations.T_star() },
            { PdfContentOperator.Tj, new Operations.Tj() },
            { PdfContentOperator._apos, new Operations._apos() },
            { PdfContentOperator._quot, new Operations._quot() },
            { PdfContentOperator.TJ, new Operations.TJ() },
            { PdfContentOperator.d0, new Operations.d0() },
            { PdfContentOperator.d1, new Operations.d1() },
            { PdfContentOperator.CS, new Operations.CS() },
            { PdfContentOperator.cs, new Operations.cs() },
            { PdfContentOperator.SC, new Operations.SC() },
            { PdfContentOperator.SCN, new Operations.SCN() },
            { PdfContentOperator.sc, new Operations.sc() },
            { PdfContentOperator.scn, new Operations.scn() },
            { PdfContentOperator.G, new Operations.G() },
            { PdfContentOperator.g, new Operations.g() },
            { PdfContentOperator.RG, new Operations.RG() },
            { PdfContentOperator.rg, new Operations.rg() },
            { PdfContentOperator.K, new Operations.K() },
            { PdfContentOperator.k, new Operations.k() },
            { PdfContentOperator.sh, new Operations.sh() },
            { PdfContentOperator.BI, new Operations.InlineImage() },
            { PdfContentOperator.Do, new Operations.Do() },
            { PdfContentOperator.MP, new Operations.MP() },
            { PdfContentOperator.DP, new Operations.DP() },
            { PdfContentOperator.BMC, new Operations.BMC() },
            { PdfContentOperator.BDC, new Operations.BDC() },
            { PdfContentOperator.EMC, new Operations.EMC() },
            { PdfContentOperator.BX, new Operations.BX() },
            { PdfContentOperator.EX, new Operations.EX() },
        };
    }
}
