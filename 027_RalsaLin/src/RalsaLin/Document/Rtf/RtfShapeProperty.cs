/*
 * Holds names of shape properties as they appear in the name part of an RTF shape property group.
 * Unlike control words, these names use mixed case, so the casing of each value must be kept for a
 * case-sensitive match. The constants are grouped into image, wrap distance, positioning, text
 * inset, fill and line, and horizontal-rule or visibility properties.
 */
namespace RalsaLin.Document.Rtf
{
	internal static class RtfShapeProperty
	{
		public const string ShapeType = "shapeType";
		public const string Pib = "pib";

		/// <summary>
		/// Distance between the shape and wrapped text on each side.
		/// </summary>
		public const string DxWrapDistLeft = "dxWrapDistLeft";
		public const string DyWrapDistTop = "dyWrapDistTop";
		public const string DxWrapDistRight = "dxWrapDistRight";
		public const string DyWrapDistBottom = "dyWrapDistBottom";

		/// <summary>
		/// Horizontal and vertical alignment, each paired with the reference it is relative to.
		/// </summary>
		public const string Posh = "posh";
		public const string Posrelh = "posrelh";
		public const string Posv = "posv";
		public const string Posrelv = "posrelv";

		/// <summary>
		/// Inner margins between the shape edge and its text, plus the text flow direction.
		/// </summary>
		public const string DxTextLeft = "dxTextLeft";
		public const string DyTextTop = "dyTextTop";
		public const string DxTextRight = "dxTextRight";
		public const string DyTextBottom = "dyTextBottom";
		public const string TxflTextFlow = "txflTextFlow";

		/// <summary>
		/// Flip, fill and line flags with their colour, width, style and dash values, plus
		/// black-and-white mode and the background flag.
		/// </summary>
		public const string FFlipH = "fFlipH";
		public const string FFlipV = "fFlipV";
		public const string FFilled = "fFilled";
		public const string FillColor = "fillColor";
		public const string FLine = "fLine";
		public const string LineColor = "lineColor";
		public const string LineWidth = "lineWidth";
		public const string LineStyle = "lineStyle";
		public const string LineDashing = "lineDashing";
		public const string BWMode = "bWMode";
		public const string FBackground = "fBackground";

		public const string FLayoutInCell = "fLayoutInCell";

		/// <summary>
		/// Horizontal-rule properties, then the bullet, hidden and rotation properties.
		/// </summary>
		public const string AlignHR = "alignHR";
		public const string DxHeightHR = "dxHeightHR";
		public const string FStandardHR = "fStandardHR";
		public const string FHorizRule = "fHorizRule";
		public const string FIsBullet = "fIsBullet";
		public const string FHidden = "fHidden";
		public const string Rotation = "rotation";
	}
}
