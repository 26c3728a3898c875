/*
 * Fixed interface colors given as RGB: two dark slate tones and a light grey background. Each
 * getter returns its matching color for either value of its flag.
 */
using System.Windows.Media;

namespace TalbeVia;

internal static class UiPalette
{
    public static readonly Color PrimaryColor = Color.FromRgb(47, 56, 73);
    public static readonly Color DarkColor = Color.FromRgb(35, 42, 55);
    public static readonly Color LightBackgroundColor = Color.FromRgb(235, 237, 241);

    public static Color GetPrimaryColor(bool isHelpRedacMode)
    {
        return PrimaryColor;
    }

    public static Color GetDarkColor(bool isHelpRedacMode)
    {
        return DarkColor;
    }

    public static Color GetLightBackgroundColor(bool isHelpRedacMode)
    {
        return LightBackgroundColor;
    }
}
