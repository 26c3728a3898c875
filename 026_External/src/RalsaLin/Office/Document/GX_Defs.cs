using System;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Holds the product constants and the process-wide licensing state that every document shares.
    /// </summary>
    public static class ComponentInfo
    {
        /// <summary>
        /// Product Name
        /// </summary>
        public const string Title = "RalsaLin.Office.Document 2.5 for .NET 3.0 - 4.6";

        /// <summary>
        /// Full version of app.
        /// </summary>
        public const string FullVersion = "25.3.30.1278";

        /// <summary>
        /// The event notifier for reaching free limit.
        /// </summary>
        public static event EventHandler<FreeLimitEventArgs> FreeLimitReached;

        /// <summary>
        /// Determines whether App has license or unlimited free usage.
        /// </summary>
        internal static bool? IsFree;
        /// <summary>
        /// Set once by the static constructor, offset by 50 from the parsed value.
        /// </summary>
        internal static int LicenseReleaseID;

        /// <summary>
        /// Created after LicenseReleaseID is assigned, so its constructor can already read that
        /// value.
        /// </summary>
        static readonly GXLicensing licensing;
        /// <summary>
        /// Validates application license.
        /// </summary>
        /// <param name="caller"></param>
        internal static void ValidateLicense(DocumentModel caller)
        {
        }
        /// <summary>
        /// Sets the license.
        /// </summary>
        /// <param name="serialKey">Serial key.</param>
        public static void SetLicense(string serialKey)
        {
        }

        /// <summary>
        /// The order of these two statements matters: the release ID must be set before the
        /// licensing object is built.
        /// </summary>
        static ComponentInfo()
        {
            // Parsing uses the invariant culture so the result does not depend on the machine's
            // regional settings; a non-numeric decoded string makes int.Parse throw, which fails
            // type initialization.
            LicenseReleaseID = 50 + int.Parse(Base58EncodingDecoding.GetString(new byte[] { 0, 13, 0, 4, 5, 2 }), System.Globalization.CultureInfo.InvariantCulture);
            licensing = new GXLicensing();
        }

        /// <summary>
        /// Decides what happens to the given document once the free limit is hit.
        /// </summary>
        internal static FreeLimitReachedAction OnLimitReached(DocumentModel document)
        {
            return default;
        }
    }

    /// <summary>
    /// Represents license exception.
    /// </summary>
    [Serializable]
    sealed class LicenseException : Exception
    {
        internal LicenseException()
        {
        }
        internal LicenseException(string msg)
        {
        }

        internal LicenseException(string msg, Exception inner)
        {
        }

        /// <summary>
        /// A private serialization constructor lets a [Serializable] exception be rebuilt when it
        /// crosses a serialization boundary.
        /// </summary>
        LicenseException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        {
        }
    }
}
