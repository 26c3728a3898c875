using RalsaLin.Drawing.Text;
using System;

namespace RalsaLin.Drawing
{
    internal static class WpfFontFamilyFactory
    {
        /// <summary>
        /// Creates the <see cref="System.Windows.Media.FontFamily" /> from the base URI and the family name.
        /// </summary>
        public static System.Windows.Media.FontFamily Create(Uri baseUri, string familyName)
        {
            // Pack URIs go through a separate factory, whose static constructor checks
            // Application.ResourceAssembly the first time a pack URI is used.
            if (baseUri != null && baseUri.Scheme == "pack")
            {
                return WpfPackFontFamilyFactory.Create(baseUri, familyName);
            }
            return new System.Windows.Media.FontFamily(baseUri, familyName);
        }
    }
}
