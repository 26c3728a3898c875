/*
 * Declares brush kinds, contracts for elements that take a fill or outline, and the public list of
 * shape types.
 */
namespace  RalsaLin.Document.Drawing {
	internal enum BrushType {
		Default,
		Empty,
		SolidColor,
		Preserved,
		None,
		GroupFill,
	} // end of RalsaLin.Document.Drawing.BrushType
	/// <summary>
	/// Fill has only a setter, so through this interface a caller can read the default color but
	/// not the current brush; IOutlineableElement does the same for its pen.
	/// </summary>
	internal interface IFillableElement {
		Brush Fill { set; }
		Color DefaultColor { get; }
	} // end of RalsaLin.Document.Drawing.IFillableElement
	internal interface IOutlineableElement {
		Pen Outline { set; }
		double DefaultWidth { get; }
		Color DefaultColor { get; }
	} // end of RalsaLin.Document.Drawing.IOutlineableElement
	/// <summary>
	/// Values are implicit and set by position, with Rectangle as 0. Inserting a member renumbers
	/// every later one, which changes any number already stored. From Decagon onward the names are
	/// in ordinal order.
	/// </summary>
	public enum ShapeType {
		Rectangle,
		Line,
		Oval,
		RoundedRectangle,
		Custom,
		Decagon,
		Diamond,
		Dodecagon,
		DownArrow,
		Ellipse,
		FlowchartDecision,
		FlowchartManualInput,
		FlowchartProcess,
		Frame,
		Heptagon,
		Hexagon,
		IsoscelesTriangle,
		LeftArrow,
		LeftRightArrow,
		Octagon,
		OvalCallout,
		Parallelogram,
		Pentagon,
		PentagonArrow,
		Picture,
		Polyline,
		RectangularCallout,
		RightArrow,
		RightTriangle,
		RoundDiagonalCornerRectangle,
		RoundSameSideCornerRectangle,
		RoundSingleCornerRectangle,
		RoundedRectangularCallout,
		SnipDiagonalCornerRectangle,
		SnipSameSideCornerRectangle,
		SnipSingleCornerRectangle,
		Star10,
		Star12,
		Star16,
		Star24,
		Star32,
		Star4,
		Star5,
		Star6,
		Star7,
		Star8,
		TextBox,
		TextPath,
		Trapezoid,
		Triangle,
		UpArrow,
		UpDownArrow,
	} // end of RalsaLin.Document.Drawing.ShapeType
} // end of RalsaLin.Document.Drawing
