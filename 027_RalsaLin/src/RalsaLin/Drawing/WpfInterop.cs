using System;
using System.IO;
using System.Reflection;
using System.Windows;
using System.Windows.Resources;
using Assembly = System.Reflection.Assembly;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// Provides methods for interop with Windows Presentation Foundation (WPF).
    /// </summary>
    internal static class WpfInterop
    {
        /// <summary>
        /// Gets a flag indicating whether the WPF is available.
        /// </summary>
        public static readonly bool HasWpf;

        /// <summary>
        /// Loading the WPF assemblies can fail with these exceptions when WPF is not installed;
        /// they are turned into a false flag instead of failing the type initializer.
        /// </summary>
        static WpfInterop()
        {
            try
            {
                HasWpf = HasWpfCore();
            }
            catch (FileNotFoundException)
            {
                HasWpf = false;
            }
            catch (TypeInitializationException)
            {
                HasWpf = false;
            }
        }

        static bool HasWpfCore()
        {
            // Referencing the type forces PresentationCore to load. The comparison itself is
            // always true, so any failure shows up as an exception.
            return typeof(System.Windows.Media.FontFamily) != null;
        }

        /// <summary>
        /// Gets a flag indicating whether the WPF is <see cref="HasWpf" /> and that WPF can shutdown the <see cref="System.Windows.Threading.Dispatcher" />, which requires unrestricted permission for <see cref="ReflectionPermission" />.
        /// </summary>
        public static bool CanUseWpf
        {
            get { return HasWpf && WpfDispatcherHandler.CanShutdownIfRequired(); }
        }

        /// <param name="verifyCanShutdownDispatcher">If <c>false</c>, then <see cref="CanUseWpf" /> is ignored.</param>
        /// <exception cref="NotSupportedException"><see cref="HasWpf" /> is <c>false</c>.</exception>
        /// <exception cref="NotSupportedException"><paramref name="verifyCanShutdownDispatcher" /> is <c>true</c> and cannot shutdown WPF dispatcher.</exception>
        public static void VerifyWpfUsage(bool verifyCanShutdownDispatcher = true)
        {
            if (!HasWpf)
            {
                throw new NotSupportedException("No WPF on the system.");
            }

            // The dispatcher check runs only in non-default AppDomains; in the default AppDomain it is
            // skipped.
            if (verifyCanShutdownDispatcher && !IsDefaultAppDomain() && !WpfDispatcherHandler.CanShutdownIfRequired())
            {
                throw new NotSupportedException("The requested operation is not supported because it uses WPF that creates an instance of a System.Windows.Threading.Dispatcher that cannot be shut down because that demands unrestricted System.Security.Permissions.ReflectionPermission thus resulting in a resource leak.");
            }
        }

        /// <summary>
        /// Gets a flag indicating whether the current <see cref="AppDomain" /> is the default <see cref="AppDomain" />, which should happen in most cases.
        /// </summary>
        public static bool IsDefaultAppDomain()
        {
            return AppDomain.CurrentDomain.IsDefaultAppDomain();
        }

        /// <summary>
        /// Gets the <see cref="AssemblyAssociatedContentFileAttribute.RelativeContentFilePath" /> if tries to cast <see cref="Attribute" /> to <see cref="AssemblyAssociatedContentFileAttribute" /> and if the cast is successfully.
        /// </summary>
        public static bool TryGetRelativeContentFilePath(Attribute attribute, out string relativeContentFilePath)
        {
            var attributeTyped = attribute as AssemblyAssociatedContentFileAttribute;
            if (attributeTyped != null)
            {
                relativeContentFilePath = attributeTyped.RelativeContentFilePath;
                return true;
            }
            relativeContentFilePath = null;
            return false;
        }

        /// <summary>
        /// Gets the assembly of <see cref="System.Windows.Media.FontFamily" />, which is a shortcut to getting the PresentationCore assembly.
        /// </summary>
        public static bool TryGetPresentationCoreAssembly(out Assembly assembly)
        {
            assembly = typeof (System.Windows.Media.FontFamily).Assembly;
            return assembly != null;
        }
    }
}
