/*
 * Comparison operators; each Description attribute holds the operator's symbol text, for example
 * GreaterThanOrEqualTo is ">=".
 */
using System.ComponentModel;

namespace External.Zip.Internal {
	internal enum ComparisonOperator {
		[Description(">")] GreaterThan,
		[Description(">=")] GreaterThanOrEqualTo,
		[Description("<")] LesserThan,
		[Description("<=")] LesserThanOrEqualTo,
		[Description("=")] EqualTo,
		[Description("!=")] NotEqualTo
	}
}
