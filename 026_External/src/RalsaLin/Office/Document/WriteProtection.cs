/*
 * Holds write-protection settings: a read-only recommendation flag, a password hash, a salt and an
 * opaque tag object. The private copy constructor copies all four fields, but Clone returns null
 * rather than calling it. SetPassword and the hashing helpers have empty bodies or return null.
 * ReadOnlyRecommended and HasPassword read true, and PasswordHash, Salt and Tag read null,
 * whatever was assigned.
 */
namespace RalsaLin.Office.Document
{
    public sealed class WriteProtection
    {
        // Methods
        public WriteProtection()
        {
        }

        private WriteProtection(WriteProtection source)
        {
            // The strings are immutable, so sharing them is harmless; tag is copied as a
            // reference, so both instances point to the same object.
            this.recommendReadOnly = source.recommendReadOnly;
            this.passwordHash = source.passwordHash;
            this.salt = source.salt;
            this.tag = source.tag;
        }

        public WriteProtection Clone()
        {
            // Returns null, so the copy constructor above is not reached from this method.
            return null;
        }

        public void SetPassword(string password)
        {
        }

        private void CalculatePasswordHash(string password)
        {
        }

        /// <summary>
        /// Returns null for any saltSize, including zero or negative values.
        /// </summary>
        private static string CreateSalt(int saltSize)
        {
            return null;
        }

        private static byte[] ConcatenateByteArrays(byte[] firstPart, byte[] secondPart)
        {
            return null;
        }

        // Properties
        public bool ReadOnlyRecommended
        {
            get
            {
                // Reads true whatever was assigned, because the setter below discards its value.
                return true;
            }
            set
            {
            }
        }

        public bool HasPassword
        {
            get
            {
                // Reads true even on a new instance where SetPassword was never called.
                return true;
            }
        }

        internal string PasswordHash
        {
            get
            {
                return null;
            }
            set
            {
            }
        }

        internal string Salt
        {
            get
            {
                return null;
            }
            set
            {
            }
        }

        internal object Tag
        {
            get
            {
                return null;
            }
            set
            {
            }
        }

        private bool recommendReadOnly;
        private string passwordHash;
        private string salt;
        private object tag;
    }
}
