/*
 * Creates a WPF FontFamily. Pack-scheme base URIs go through WpfPackFontFamilyFactory so its
 * resource-assembly check runs first, while null or other URIs go straight to the FontFamily
 * constructor.
 */
using System;
using System.Windows.Media;

namespace RalsaLin.Office.Drawing
{
    internal static class WpfFontFamilyFactory
    {
        public static FontFamily Create(Uri baseUri, string familyName)
        {
            if (baseUri != null && baseUri.Scheme == "pack")
            {
                return WpfPackFontFamilyFactory.Create(baseUri, familyName);
            }
            else
            {
                return new FontFamily(baseUri, familyName);
            }
        }
    }
}
