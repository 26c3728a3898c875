/*
 * Collects graphic style properties named after ODF attributes, each nullable or a reference so an
 * unset value can be told apart from a set one. Merge fills the gaps of one set from another, so
 * several sets can be combined property by property.
 */
namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtGraphicProperties
	{
		public string DrawAutoGrowHeight { get; set; }
		public string DrawAutoGrowWidth { get; set; }
		public Color? DrawFillColor { get; set; }
		public string DrawOpacity { get; set; }
		public string DrawStroke { get; set; }
		public string DrawTextareaHorizontalAlign { get; set; }
		public string DrawTextareaVerticalAlign { get; set; }
		public string FillImageName { get; set; }
		public Color? FoBackgroundColor { get; set; }
		public OdtFoBorder FoBorder { get; set; }
		public Padding? FoClip { get; set; }
		public Padding? FoPadding { get; set; }
		public string FoWrapOption { get; set; }
		public HorizontalPositionType? StyleHorizontalPos { get; set; }
		public HorizontalPositionAnchor? StyleHorizontalRel { get; set; }
		public VerticalPositionType? StyleVerticalPos { get; set; }
		public VerticalPositionAnchor? StyleVerticalRel { get; set; }
		public Color? SvgStrokeColor { get; set; }
		public double? SvgStrokeOpacity { get; set; }
		public double? SvgStrokeWidth { get; set; }
		public string TextAnchorType { get; set; }
		public OdtTextWrapping? TextWrapping { get; set; }


		/// <summary>
		/// Copies each property from other only where this instance's value is null, so values
		/// already set here win, and a null other changes nothing. Example: if DrawFillColor is red
		/// here and blue in other, it stays red; if it is null here, it becomes blue. Called on the
		/// nearest set with each farther set in turn, every property ends up with the first
		/// non-null value met.
		/// </summary>
		public void Merge(OdtGraphicProperties other)
		{
			if (other == null)
			{
				return;
			}

			DrawAutoGrowHeight ??= other.DrawAutoGrowHeight;
			DrawAutoGrowWidth ??= other.DrawAutoGrowWidth;
			DrawFillColor ??= other.DrawFillColor;
			DrawOpacity ??= other.DrawOpacity;
			DrawStroke ??= other.DrawStroke;
			DrawTextareaHorizontalAlign ??= other.DrawTextareaHorizontalAlign;
			DrawTextareaVerticalAlign ??= other.DrawTextareaVerticalAlign;
			FillImageName ??= other.FillImageName;
			FoBackgroundColor ??= other.FoBackgroundColor;
			// OdtFoBorder is a class, so after this both objects refer to the same border
			// instance.
			FoBorder ??= other.FoBorder;
			FoClip ??= other.FoClip;
			FoPadding ??= other.FoPadding;
			FoWrapOption ??= other.FoWrapOption;
			StyleHorizontalPos ??= other.StyleHorizontalPos;
			StyleHorizontalRel ??= other.StyleHorizontalRel;
			StyleVerticalPos ??= other.StyleVerticalPos;
			StyleVerticalRel ??= other.StyleVerticalRel;
			SvgStrokeColor ??= other.SvgStrokeColor;
			SvgStrokeOpacity ??= other.SvgStrokeOpacity;
			SvgStrokeWidth ??= other.SvgStrokeWidth;
			TextAnchorType ??= other.TextAnchorType;
			TextWrapping ??= other.TextWrapping;
		}
	}
}
