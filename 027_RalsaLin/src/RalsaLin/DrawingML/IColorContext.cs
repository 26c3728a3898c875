/*
 * Lets color data resolve a theme color by name, or the style color.
 */
namespace RalsaLin.DrawingML
{
    interface IColorContext
    {
        ColorData GetThemeColor(ColorDataName themeColorName);
        ColorData GetStyleColor();
    }
}
