namespace RalsaLin.Office.Document.CalculationEngine
{
    using System.Collections.Generic;
    using System.Globalization;

    using RalsaLin.Office.CalculationEngine;
    using RalsaLin.Office.CalculationEngine.Expressions;
    using RalsaLin.Office.Document;
    using RalsaLin.Office.Document.CalculationEngine.Expressions;
    using RalsaLin.Office.Document.Tables;

    /// <summary>
    /// Defines the execution context for text field expressions in Word.
    /// </summary>
    internal sealed class DocumentExpressionContext : ExpressionContext
    {
        public DocumentModel Document { get; }

        /// <summary>
        /// Gets or sets the formula cell.
        /// </summary>
        /// <value>
        /// The formula cell.
        /// </value>
        public TableCell FormulaCell { get; set; }

        /// <summary>
        /// Gets a value indicating whether this instance is array formula.
        /// </summary>
        public override bool IsArrayFormula
        {
            get { return false; }
        }

        /// <summary>
        /// Math functions in document fields are resolved without the decimal type.
        /// </summary>
        public override bool ResolveMathFunctionsWithDecimalType => false;

        /// <summary>
        /// Initializes a new instance of the <see cref="DocumentExpressionContext"/> class.
        /// </summary>
        /// <param name="document">The document.</param>
        public DocumentExpressionContext(DocumentModel document)
            : base(document.ExpressionParser, CultureInfo.CurrentCulture)
        {
            this.Document = document;
        }

        /// <summary>
        /// Creates the specified identifier.
        /// </summary>
        /// <param name="id">The identifier.</param>
        /// <param name="parameters">The parameters.</param>
        /// <returns>A new instance of <see cref="UnregisteredFunctionExpression"/>.</returns>
        public UnregisteredFunctionExpression CreateUnregisteredFunction(string id, IList<Expression> parameters)
        {
            return new UnregisteredFunctionExpression(id, parameters);
        }
    }
}
