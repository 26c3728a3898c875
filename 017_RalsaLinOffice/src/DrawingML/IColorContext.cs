/*
 * Resolves colors by theme color name, or the style color.
 */
namespace RalsaLin.Office.DrawingML
{
	interface IColorContext
    {
		ColorData GetThemeColor(ColorDataName themeColorName);
		ColorData GetStyleColor();
	}
}
