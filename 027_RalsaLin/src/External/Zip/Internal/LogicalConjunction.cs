/*
 * Conjunction that joins two selection criteria, or NONE for a single one.
 */
namespace External.Zip.Internal {
	internal enum LogicalConjunction {
		NONE,
		AND,
		OR,
		XOR
	}
}
