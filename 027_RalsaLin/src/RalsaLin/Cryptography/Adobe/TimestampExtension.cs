namespace RalsaLin.Cryptography.Adobe
{
    /// <summary>
    /// Specifies if the certificate for the time stamp authority (TSA) contains X509 extensions or not.
    /// </summary>
    internal sealed class TimestampExtension
    {
        /// <summary>
        /// TSA certificate does not contain X509 extensions
        /// </summary>
        public static readonly TimestampExtension None = new TimestampExtension(default);

        /// <summary>
        /// Null or empty locations map to the shared None instance, so None can be compared by
        /// reference.
        /// </summary>
        public static TimestampExtension Create(string location)
        {
            if (!string.IsNullOrEmpty(location))
                return new TimestampExtension(location);
            return None;
        }
        /// <summary>
        /// The location (URI) of the time stamp authority (TSA).
        /// </summary>
        public string Location
        {
            get;
        }

        private TimestampExtension(string location)
        {
            Location = location;
        }
    }
}
