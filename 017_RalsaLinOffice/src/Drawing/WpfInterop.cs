/*
 * Detects once, in the static constructor, whether the WPF assembly can be loaded. It answers
 * later questions about WPF availability and dispatcher shutdown from that result. A failure to
 * load the assembly, or to initialize its types, leaves HasWpf false instead of escaping. The type
 * reference sits in its own method, so a load failure surfaces at the call inside the try.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics.Contracts;
using System.IO;
using System.Reflection;
using System.Windows.Media;
using System.Windows.Resources;

namespace RalsaLin.Office.Drawing
{
    /// <summary>
    /// Centralizes the direct calls to WPF.
    /// </summary>
    internal static class WpfInterop
    {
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

        public static readonly bool HasWpf;

        private static bool HasWpfCore()
        {
            // A loaded type never gives null here, so this returns true whenever the reference
            // resolves.
            return typeof(FontFamily) != null;
        }

        public static bool CanUseWpf
        {
            get
            {
                // WPF must be present and its dispatcher must be able to shut down.
                return HasWpf && WpfDispatcherHandler.CanShutdownIfRequired();
            }
        }

        /// <summary>
        /// This verification passes only if WPF exists.
        /// </summary>
        public static void VerifyWpfUsage(bool verifyCanShutdownDispatcher = true)
        {
            // Throws NotSupportedException when WPF is absent.
            if (!HasWpf) 
                throw new NotSupportedException("No WPF on the system.");

            // The dispatcher check applies only in non-default AppDomains and can be skipped by the
            // caller.
            if (verifyCanShutdownDispatcher && !IsDefaultAppDomain() && !WpfDispatcherHandler.CanShutdownIfRequired()) 
                throw new NotSupportedException("The requested operation is not supported because it uses WPF that creates an instance of a System.Windows.Threading.Dispatcher that cannot be shut down because that demands unrestricted System.Security.Permissions.ReflectionPermission thus resulting in a resource leak.");
        }

        public static bool IsDefaultAppDomain()
        {
            return AppDomain.CurrentDomain.IsDefaultAppDomain();
        }

        public static bool TryGetRelativeContentFilePath(Attribute attribute, out string relativeContentFilePath)
        {
            // Any other attribute type gives a null path and false.
            if (attribute is AssemblyAssociatedContentFileAttribute assemblyAssociatedContentFileAttribute)
            {
                relativeContentFilePath = assemblyAssociatedContentFileAttribute.RelativeContentFilePath;
                return true;
            }
            else
            {
                relativeContentFilePath = null;
                return false;
            }
        }

        public static bool TryGetPresentationCoreAssembly(out Assembly assembly)
        {
            // Returns the assembly that defines WPF's FontFamily.
            assembly = typeof(FontFamily).Assembly;
            return assembly != null;
        }
    }
}
