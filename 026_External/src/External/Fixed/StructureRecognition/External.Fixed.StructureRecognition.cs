/*
 * ParagraphPartition is a Partition over LineVisual items whose members, as written, answer with
 * constants. Its paragraph properties read as null or zero, and their setters keep nothing. Root
 * and CreateChildPartition return null, the Calculate helpers return null or zero, and every
 * alignment and paragraph-line test returns true. A caller building a tree from Root therefore
 * gets null back, and a caller filtering lines through AreParagraphLines or
 * IsParagraphLineWithNext accepts any input. ReadOnlyVisualCollection wraps a list of Visual items
 * in the framework ReadOnlyCollection and hides its indexer.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace External.Fixed.StructureRecognition {
	using Structure;
	// External.Fixed.StructureRecognition.ParagraphPartition
	internal sealed class ParagraphPartition : Partition<LineVisual, ParagraphPartition> {
		/// <summary>
		/// The getter always yields null and the private setter discards its value; the three
		/// properties below behave the same way with their own constants.
		/// </summary>
		public LineSpaceType? LineSpacingType {[MethodImpl(MethodImplOptions.NoInlining)] get {return null;} [MethodImpl(MethodImplOptions.NoInlining)] private set {} }
		public double LineSpacing {[MethodImpl(MethodImplOptions.NoInlining)] get {return 0;} [MethodImpl(MethodImplOptions.NoInlining)] private set {} }
		public Align? Alignment {[MethodImpl(MethodImplOptions.NoInlining)] get {return null;} [MethodImpl(MethodImplOptions.NoInlining)] private set {} }
		public double? SpecialIndent {[MethodImpl(MethodImplOptions.NoInlining)] get {return null;} [MethodImpl(MethodImplOptions.NoInlining)] private set {} }
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static ParagraphPartition Root(IList<LineVisual> lines) {
			return null;
		} // Root
		[MethodImpl(MethodImplOptions.NoInlining)]
		public override ParagraphPartition CreateChildPartition(int offset, int count) {
			return null;
		} // CreateChildPartition
		[MethodImpl(MethodImplOptions.NoInlining)]
		protected override double CalculateValue() {
			return 0;
		} // CalculateValue
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static LineSpaceType? CalculateLineSpacing(IEnumerable<LineVisual> lines, out double value) {
			value = 0;
			return null;
		} // CalculateLineSpacing
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double CalculateMultipleLineHeight(LineVisual currentLine, LineVisual nextLine) {
			return 0;
		} // CalculateMultipleLineHeight
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double CalculateExactlyLineHeight(LineVisual currentLine, LineVisual nextLine) {
			return 0;
		} // CalculateExactlyLineHeight
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double CalculateAtLeastLineHeight(LineVisual currentLine, LineVisual nextLine) {
			return 0;
		} // CalculateAtLeastLineHeight
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double? CalculateMinimalLineSpacing(IList<LineVisual> lines) {
			return null;
		} // CalculateMinimalLineSpacing
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static Align? CalculateAlignment(IList<LineVisual> lines) {
			return null;
		} // CalculateAlignment
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsLeftAligned(IList<LineVisual> lines) {
			return true;
		} // IsLeftAligned
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsRightAligned(IList<LineVisual> lines) {
			return true;
		} // IsRightAligned
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsCenterAligned(IList<LineVisual> lines) {
			return true;
		} // IsCenterAligned
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsJustifyAligned(IList<LineVisual> lines) {
			return true;
		} // IsJustifyAligned
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static double CalculateSpecialIndent(IList<LineVisual> lines, Align alignment) {
			return 0;
		} // CalculateSpecialIndent
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool AreParagraphLines(IList<LineVisual> lines, double specialIndent, double maxLineWidth) {
			return true;
		} // AreParagraphLines
		[MethodImpl(MethodImplOptions.NoInlining)]
		public static bool IsParagraphLineWithNext(LineVisual line, LineVisual nextLine, double maxLineWidth) {
			return true;
		} // IsParagraphLineWithNext
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsParagraphLineWithNext(LineVisual line, LineVisual nextLine,
			double lineIndent, double maxLineWidth) {
			return true;
		} // IsParagraphLineWithNext
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static bool IsParagraphLineWithPrevious(LineVisual line, LineVisual previousLine, double maxLineWidth) {
			return true;
		} // IsParagraphLineWithPrevious
		[MethodImpl(MethodImplOptions.NoInlining)]
		private static double CalculateMaxLineWidth(IList<LineVisual> lines, bool includeFirstLine) {
			return 0;
		} // CalculateMaxLineWidth
	} // end of External.Fixed.StructureRecognition.ParagraphPartition
	// External.Fixed.StructureRecognition.ReadOnlyVisualCollection`1
	internal sealed class ReadOnlyVisualCollection<T> : System.Collections.ObjectModel.ReadOnlyCollection<T>
		where T : Visual {
		/// <summary>
		/// ReadOnlyCollection wraps the given list instead of copying it, so later changes to that
		/// list show through.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public ReadOnlyVisualCollection(IList<T> list) : base(list) {
		} // ReadOnlyVisualCollection
		/// <summary>
		/// The new modifier only hides the base indexer. Code typed as ReadOnlyVisualCollection
		/// gets null for any index, with no range check. Code holding the base ReadOnlyCollection
		/// type still reads the wrapped list.
		/// </summary>
		public new T this[int index] {[MethodImpl(MethodImplOptions.NoInlining)] get {return null;} [MethodImpl(MethodImplOptions.NoInlining)] internal set {} }
	} // end of External.Fixed.StructureRecognition.ReadOnlyVisualCollection`1
} // end of External.Fixed.StructureRecognition
