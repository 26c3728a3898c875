using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using RalsaLin.CalculationEngine.Expressions;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.CalculationEngine.Expressions
{
	/// <summary>
	/// A table cell reference, optionally qualified by a bookmark that locates the table.
	/// </summary>
	internal sealed class TableCellReferenceExpression : Expression
	{
		internal TableCellReferenceExpression(TableCellReference reference)
		{
			this.Reference = reference;
		}

		internal TableCellReferenceExpression(string tableBookmarkName, TableCellReference reference)
			: this(reference)
		{
			this.TableBookmarkName = tableBookmarkName;
		}

		#region Properties
		public override ExpressionType ExpressionType
		{
			get { return ExpressionType.Reference; }
		}

		public TableCellReference Reference { get; }
		public string TableBookmarkName { get; }
		#endregion


		#region Methods
		public override object Evaluate(RalsaLin.CalculationEngine.ExpressionContext context)
		{
			DocumentExpressionContext docExprContext = (DocumentExpressionContext)context;
			Table table;
			// A bookmark-qualified reference resolves its table through that bookmark. Otherwise
			// it uses the table containing the formula cell.
			if (this.TableBookmarkName != null)
			{
				if (!TryGetTable(docExprContext.Document, this.TableBookmarkName, out table)) return null;
			}
			else
			{
				// This climbs from the cell to the row to the table. A formula outside any table
				// gives null.
				Table curTable = docExprContext.FormulaCell?.Parent.Parent;
				if (curTable == null) return null;
				table = curTable;
			}
			// The values are materialized now, so the result does not change with later edits to
			// the table.
			return this.Reference.GetValues(table, docExprContext.FormulaCell).ToArray();
		}

		public override IEnumerable<Expression> GetChildExpressions()
		{
			yield break;
		}

		public override Expression Optimize(RalsaLin.CalculationEngine.ExpressionContext context)
		{
			return this;
		}

		internal override void ToString(StringBuilder buffer, bool insertSpace, bool formatted, RalsaLin.CalculationEngine.ExpressionContext context)
		{
			if (insertSpace && formatted) buffer.Append(' ');
			// When qualified, the bookmark name and one space precede the reference.
			if (this.TableBookmarkName != null) buffer.Append(this.TableBookmarkName).Append(' ');
			buffer.Append(this.Reference.ToString());
		}

		/// <summary>
		/// A bookmark whose common ancestor is a table, row or cell maps up to its table. Otherwise
		/// the range must hold exactly one element, and that element must be a Table.
		/// </summary>
		private static bool TryGetTable(DocumentModel document, string tableBookmarkName, out Table table)
		{
			Bookmark bookmark = document.Bookmarks[tableBookmarkName];
			if (bookmark != null)
			{
				ContentRange range = bookmark.GetContent(false);
				Element common = range.GetCommonAncestor();
				switch (common)
				{
					case Table commonTable:
						table = commonTable;
						return true;
					case TableRow commonRow:
						table = commonRow.Parent;
						return true;
					case TableCell commonCell:
						table = commonCell.Parent.Parent;
						return true;
					default:
						IEnumerable<Element> elements = range.GetElements(document);
						if (elements.Count() == 1 && elements.ElementAt(0) is Table rangeTable)
						{
							table = rangeTable;
							return true;
						}
						break;
				}
			}
			// An unresolvable bookmark gives false with a null table.
			table = null;
			return false;
		}
		#endregion
	}
}
