/*
 * Collects graphic style properties as raw strings or nullable typed values, where null means not
 * set. Merge fills each unset property from another set and leaves the set ones untouched, so the
 * receiving object wins. Calling Merge with several sets in turn gives each property the value of
 * the earliest set that defines it.
 */
namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtGraphicProperties
	{
		public string DrawAutoGrowHeight { get; set; }
		public string DrawAutoGrowWidth { get; set; }
		public string DrawOpacity { get; set; }
		public string DrawStroke { get; set; }
		public string DrawTextareaHorizontalAlign { get; set; }
		public string DrawTextareaVerticalAlign { get; set; }
		public string FillImageName { get; set; }
		public string FoWrapOption { get; set; }
		public string TextAnchorType { get; set; }

		public OdtFoBorder FoBorder { get; set; }
		public OdtTextWrapping? TextWrapping { get; set; }

		public Color? DrawFillColor { get; set; }
		public Color? FoBackgroundColor { get; set; }
		public Color? SvgStrokeColor { get; set; }

		public HorizontalPositionAnchor? StyleHorizontalRel { get; set; }
		public HorizontalPositionType? StyleHorizontalPos { get; set; }
		public VerticalPositionAnchor? StyleVerticalRel { get; set; }
		public VerticalPositionType? StyleVerticalPos { get; set; }

		public Padding? FoPadding { get; set; }
		public Padding? FoClip { get; set; }

		public double? SvgStrokeOpacity { get; set; }
		public double? SvgStrokeWidth { get; set; }

		/// <summary>
		/// A null other does nothing. Example: if this has DrawStroke "none" and other has "solid",
		/// DrawStroke stays "none"; if this DrawStroke is null, it becomes "solid". FoBorder is a
		/// class, so after a merge both sets refer to the same border object.
		/// </summary>
		public void Merge(OdtGraphicProperties other)
		{
			if (other == null)
			{
				return;
			}

			// Each line keeps the current value when it is set. A property added to the class
			// needs its own line here, or it will never be filled from another set.
			DrawAutoGrowHeight ??= other.DrawAutoGrowHeight;
			DrawAutoGrowWidth ??= other.DrawAutoGrowWidth;
			DrawFillColor ??= other.DrawFillColor;
			DrawOpacity ??= other.DrawOpacity;
			DrawStroke ??= other.DrawStroke;
			DrawTextareaHorizontalAlign ??= other.DrawTextareaHorizontalAlign;
			DrawTextareaVerticalAlign ??= other.DrawTextareaVerticalAlign;
			FillImageName ??= other.FillImageName;
			FoBackgroundColor ??= other.FoBackgroundColor;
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
