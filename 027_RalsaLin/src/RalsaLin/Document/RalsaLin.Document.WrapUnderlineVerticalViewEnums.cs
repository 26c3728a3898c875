using System;
using System.ComponentModel;
using System.Diagnostics;

namespace  RalsaLin.Document {
	/// <summary>
	/// The obsolete member keeps its position, so the numeric values of the members after it stay
	/// the same.
	/// </summary>
	public enum TextWrappingStyle {
		[Obsolete("Use 'RalsaLin.Document.InlineLayout' type instead.")]
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		InLineWithText,
		Square,
		Tight,
		Through,
		TopAndBottom,
		BehindText,
		InFrontOfText,
		Inline,
		Back,
		Front,
		Behind,
		InFront,
	} // end of RalsaLin.Document.TextWrappingStyle
	/// <summary>
	/// UnderlineNonSpaceCharactersOnly is a member like the other styles, not a flag to combine
	/// with them.
	/// </summary>
	public enum UnderlineType {
		None,
		Single,
		Double,
		Dotted,
		Dashed,
		DotDash,
		DotDotDash,
		Wave,
		DoubleWave,
		UnderlineNonSpaceCharactersOnly,
	} // end of RalsaLin.Document.UnderlineType
	public enum VerticalAlignment {
		Top,
		Center,
		Bottom,
	} // end of RalsaLin.Document.VerticalAlignment
	public enum VerticalPositionAnchor {
		Margin,
		Page,
		Paragraph,
		Line,
		TopMargin,
		BottomMargin,
		InsideMargin,
		OutsideMargin,
		TopLeftCorner,
	} // end of RalsaLin.Document.VerticalPositionAnchor
	public enum VerticalPositionType {
		Absolute,
		Top,
		Center,
		Bottom,
		Inside,
		Outside,
		PositionValue,
		Position,
	} // end of RalsaLin.Document.VerticalPositionType
	public enum ViewType {
		None,
		Normal,
		MasterPages,
		Outline,
		Print,
		Web,
		FullScreen,
	} // end of RalsaLin.Document.ViewType
	public enum WrapTextType {
		Both,
		Left,
		Right,
		Largest,
	} // end of RalsaLin.Document.WrapTextType
} // end of RalsaLin.Document
