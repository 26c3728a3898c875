using System.Collections.Generic;
using System.Text;
using RalsaLin.CalculationEngine.Expressions;

namespace RalsaLin.Document.CalculationEngine.Expressions
{
	/// <summary>
	/// A bookmark name used as a value; it evaluates to the bookmark's content parsed as a number.
	/// </summary>
	internal sealed class BookmarkExpression : Expression
	{
		internal BookmarkExpression(string bookmarkName)
		{
			this.BookmarkName = bookmarkName;
		}

		#region Properties
		public override ExpressionType ExpressionType
		{
			get { return ExpressionType.Reference; }
		}

		public string BookmarkName { get; }
		#endregion


		#region Methods
		public override object Evaluate(RalsaLin.CalculationEngine.ExpressionContext context)
		{
			// The context must be a DocumentExpressionContext; any other context throws
			// InvalidCastException.
			DocumentExpressionContext docContext = (DocumentExpressionContext)context;
			Bookmark bookmark = docContext.Document.Bookmarks[this.BookmarkName];
			// A missing bookmark yields null rather than an error.
			if (bookmark == null) return null;
			double result;
			// double.TryParse uses the current culture. Content that does not parse yields null.
			if (!double.TryParse(bookmark.GetContent(false).ToString(), out result)) return null;
			return result;
		}

		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield break;
		}

		/// <summary>
		/// Not folded, because the value is read from the document on each evaluation.
		/// </summary>
		public override Expression Optimize(RalsaLin.CalculationEngine.ExpressionContext context)
		{
			return this;
		}

		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, RalsaLin.CalculationEngine.ExpressionContext context)
		{
			if (insertSpace && formatted) buffer.Append(' ');
			buffer.Append(this.BookmarkName);
		}
		#endregion
	}
}
