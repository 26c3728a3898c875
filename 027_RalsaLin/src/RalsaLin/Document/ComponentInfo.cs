/*
 * Keeps library-wide licensing and version state: one static validator is shared by SetLicense,
 * which registers a key, and ValidateLicense, which checks it for a given document. Validation
 * reports through a callback whether the key is not a pro key, and validator exceptions are
 * rethrown as this namespace's LicenseException. OnLimitReached lets event subscribers choose the
 * action taken when free limits are hit.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using RalsaLin.Licensing;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents class that holds information about this API.
    /// </summary>
    public static class ComponentInfo
    {
        internal const string AssemblyName = "RalsaLin.Document";
        static readonly LicenseValidator licensing = new LicenseValidator();

        /// <summary>
        /// Occurs when [free limit reached] event is raised.
        /// </summary>
        public static event EventHandler<FreeLimitEventArgs> FreeLimitReached;

        /// <summary>
        /// Stays null until a validation runs the callback, which then stores the negation of the
        /// pro flag.
        /// </summary>
        internal static System.Nullable<bool> IsFree = null;
        internal static Version Version => new Version(AssemblyInfo.Version);
        internal static string VersionShort => Version.Major.ToString(System.Globalization.CultureInfo.InvariantCulture);
        /// <summary>
        /// Inserts a dot before the last digit of the major version, e.g. major 25 gives "25" and
        /// then "2.5".
        /// </summary>
        internal static string VersionLong => VersionShort.Insert(VersionShort.Length - 1, ".");
        private static string ReleaseDate => "2023Apr05";

        /// <summary>
        /// Gets the title.
        /// </summary>
        /// <value>
        /// The title.
        /// </value>
        public static string Title => AssemblyInfo.Title;

        /// <summary>
        /// Gets the full version.
        /// </summary>
        /// <value>
        /// The full version.
        /// </value>
        public static string FullVersion => AssemblyInfo.Version;

        internal static void ValidateLicense(DocumentModel caller)
        {
            try
            {
                // The hash factors are passed by ref, so the validator can update the fields on
                // the calling document.
                if (!licensing.ValidateLicense(
                    "DN",
                    ReleaseDate,
                    isPro => { IsFree = !isPro; },
                    ref caller.HashFactorA, ref caller.HashFactorB, ref caller.HashFactorC))
                {
                    throw new LicenseException(
                      "License not set. Call ComponentInfo.SetLicense() method before using any other class from GemBox.Document library. "
                    + "Free version serial key is: FREE-LIMITED-KEY"
                    );
                }
            }
            catch (Licensing.LicenseException ex)
            {
                throw new LicenseException(ex.Message);
            }
        }

        /// <summary>
        /// Sets the license.
        /// </summary>
        /// <param name="serialKey">The serial key.</param>
        public static void SetLicense(string serialKey)
        {
            try
            {
                // All whitespace is stripped first, so a key pasted with spaces or line breaks is
                // handled the same as one without.
                licensing.SetLicense(Regex.Replace(serialKey, @"\s+", ""));
            }
            catch (Licensing.LicenseException ex)
            {
                throw new LicenseException(ex.Message);
            }
        }

        internal static FreeLimitReachedAction OnLimitReached(DocumentModel document)
        {
            // Copying the delegate to a local makes the null check and the call use the same
            // handler list.
            var eh = FreeLimitReached;
            if (eh == null)
                return FreeLimitReachedAction.ThrowException;

            var args = new FreeLimitEventArgs(document);
            eh(document, args);

            // Handlers choose by setting the property on the shared args, so with several handlers
            // the last one to set it wins.
            return args.FreeLimitReachedAction;
        }
    }
}
