using System.Collections.Generic;

namespace RalsaLin.Document.OpenXml;

/// <summary>
/// Holds the theme colours by name and the theme font slots.
/// </summary>
internal sealed class Theme
{
    public IDictionary<string, Color> Colors { get; set; }

    public ThemeFonts Fonts { get; set; }
}
