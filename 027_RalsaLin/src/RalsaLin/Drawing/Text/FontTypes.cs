// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace RalsaLin.Drawing.Text
{
    internal sealed class Language
    {
    }

    internal struct FontFamilyIdentifier
    {
    }

    internal interface IWpfFontPackageProvider
    {
        WpfFontPackage FontPackage { get; }
    }

    internal sealed class FontFamilyMap
    {
    }

    internal sealed class CharacterMetricsDictionary
    {
    }

    internal sealed class CharacterMetrics
    {
    }

    internal sealed class FamilyTypeface
    {
    }
}
