using RalsaLin.Drawing.Text;
using System;

namespace RalsaLin.Drawing
{
    internal static class WpfPackFontFamilyFactory
    {
        /// <summary>
        /// Throws once, on first use, when Application.ResourceAssembly is null. After that, every
        /// access to this type throws TypeInitializationException.
        /// </summary>
        static WpfPackFontFamilyFactory()
        {
            // If Application.ResourceAssembly is NULL, it will look through all the loaded assemblies with EntryAssembly only...
            if (System.Windows.Application.ResourceAssembly == null)
            {
                throw new InvalidOperationException("The assembly that provides the pack uniform resource identifiers (URIs) for resources in a WPF application (System.Windows.Application.ResourceAssembly property) is not set.")
                {
                    HelpLink = "https://docs.microsoft.com/en-us/dotnet/api/system.windows.application.resourceassembly"
                };
            }
        }

        /// <summary>
        /// Creates the <see cref="System.Windows.Media.FontFamily" /> from the pack base URI and the family name.
        /// </summary>
        public static System.Windows.Media.FontFamily Create(Uri baseUri, string familyName)
        {
            return new System.Windows.Media.FontFamily(baseUri, familyName);
        }
    }
}
