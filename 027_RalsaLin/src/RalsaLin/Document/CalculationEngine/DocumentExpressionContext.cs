/*
 * Supplies the document's evaluation context for table formulas, which binds the document's
 * expression parser and the current culture. It also gives the parser a way to build placeholders
 * for functions it has not registered.
 */
using System.Collections.Generic;
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;
using RalsaLin.Document.CalculationEngine.Expressions;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.CalculationEngine
{
    internal sealed class DocumentExpressionContext : ExpressionContext
    {
        public DocumentModel Document { get; }

        public TableCell? FormulaCell { get; set; }

        public override bool IsArrayFormula => false;

        public override bool ResolveMathFunctionsWithDecimalType => false;

        public DocumentExpressionContext(DocumentModel document) : base(document.ExpressionParser, System.Globalization.CultureInfo.CurrentCulture)
        {
            Document = document;
        }

        /// <summary>
        /// DocumentExpressionParser calls this when a call written with parentheses names no
        /// registered function, so parsing goes on instead of failing.
        /// </summary>
        public UnregisteredFunctionExpression CreateUnregisteredFunction(string id, IList<Expression> parameters)
        {
            return new UnregisteredFunctionExpression(id, parameters);
        }
    }
}
