/*
 * Creates WPF font families for pack URIs behind a static constructor that throws when
 * Application.ResourceAssembly is unset. Because the exception comes from a static constructor,
 * callers see it wrapped in TypeInitializationException. Every later use of the type fails the
 * same way, even if the assembly is set afterwards.
 */
using System;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Office.Drawing
{
    /// <summary>
    /// <see cref="Application.ResourceAssembly"/> must be set when a <see cref="Uri"/> with the pack scheme is used.
    /// </summary>
    internal static class WpfPackFontFamilyFactory
    {
        static WpfPackFontFamilyFactory()
        {
            if (Application.ResourceAssembly == null)
            {
                throw new InvalidOperationException("The assembly that provides the pack uniform resource identifiers (URIs) for resources in a WPF application (System.Windows.Application.ResourceAssembly property) is not set.")
                {
                    HelpLink = "https://docs.microsoft.com/en-us/dotnet/api/system.windows.application.resourceassembly",
                };
            }
        }

        public static FontFamily Create(Uri baseUri, string familyName)
        {
            return new FontFamily(baseUri, familyName);
        }
    }
}
