using System;
using System.Security.Cryptography;
using System.Text;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains properties and methods to represent recommended read only status and/or a user password required to write edit the document.
    /// </summary>
    public sealed class WriteProtection
    {
        /// <summary>
        /// The number of extra hash rounds applied after the first hash of salt and password.
        /// </summary>
        internal const int Iterations = 100000;

        /// <summary>
        /// Gets or sets a value indicating whether it is recommended to open the document as read-only.
        /// </summary>
        public bool ReadOnlyRecommended { get; set; }

        /// <summary>
        /// Base64 text. Null or empty means there is no password, as HasPassword shows.
        /// </summary>
        internal string PasswordHash { get; set; }
        internal string Salt { get; set; }
        internal object Tag { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="WriteProtection"/> class.
        /// </summary>
        public WriteProtection()
        {
        }

        private WriteProtection(WriteProtection source)
        {
            ReadOnlyRecommended = source.ReadOnlyRecommended;
            PasswordHash = source.PasswordHash;
            Salt = source.Salt;
            Tag = source.Tag;
        }

        /// <summary>
        /// Gets a value indicating whether this instance has a password.
        /// </summary>
        /// <value><c>true</c> if this instance has password; otherwise, <c>false</c>.</value>
        public bool HasPassword
        {
            get
            {
                return !string.IsNullOrEmpty(PasswordHash);
            }
        }

        /// <summary>
        /// Creates a deep copy of this instance.
        /// </summary>
        /// <returns>A copy of this object.</returns>
        public WriteProtection Clone()
        {
            return new WriteProtection(this);
        }

        /// <summary>
        ///  Sets the user password required to be written by the editor. 
        /// </summary>
        /// <param name="password">The password.</param>
        /// <exception cref="ArgumentException">When setting, the value has a length greater than maximum allowed length (15).</exception>
        public void SetPassword(string password)
        {
            // Maximum password length.
            if (password != null && password.Length > 15)
            {
                throw new ArgumentException("Password is too long. Write protection password cannot have more than 15 characters.");
            }

            // All previous protection data is cleared first, so passing null or an empty string
            // removes the password.
            Tag = null;
            PasswordHash = null;
            Salt = null;
            if (string.IsNullOrEmpty(password))
            {
                return;
            }
            CalculatePasswordHash(password);
        }

        private void CalculatePasswordHash(string password)
        {
            // A 24-byte random salt, which becomes 32 Base64 characters.
            Salt = CreateSalt(24);
            // The salt comes first, followed by the password as UTF-16LE bytes.
            byte[] passwordHash = ConcatenateByteArrays(Convert.FromBase64String(Salt), Encoding.Unicode.GetBytes(password));
            using (SHA1 sha1 = SHA1.Create())
            {
                passwordHash = sha1.ComputeHash(passwordHash);
                // For every following byte(iteration number, "spin count"), iterative hash function.
                byte[] value = new byte[4];
                for (int i = 0; i < Iterations; i++)
                {
                    // Each round hashes the previous hash followed by the round index as 4
                    // little-endian bytes. For example, i = 258 appends 02 01 00 00.
                    value[0] = Convert.ToByte(i & 0xFF);
                    value[1] = Convert.ToByte((i & 0xFF00) >> 8);
                    value[2] = Convert.ToByte((i & 0xFF0000) >> 16);
                    value[3] = Convert.ToByte((i & 0xFF000000U) >> 24);
                    passwordHash = ConcatenateByteArrays(passwordHash, value);
                    passwordHash = sha1.ComputeHash(passwordHash);
                }
            }
            PasswordHash = Convert.ToBase64String(passwordHash);
        }

        private static string CreateSalt(int saltSize)
        {
            byte[] saltBytes = new byte[saltSize];
            RandomNumberGenerator randomNumberGenerator = RandomNumberGenerator.Create();
            // GetNonZeroBytes guarantees that no salt byte is zero.
            randomNumberGenerator.GetNonZeroBytes(saltBytes);
            return Convert.ToBase64String(saltBytes);
        }

        private static byte[] ConcatenateByteArrays(byte[] firstPart, byte[] secondPart)
        {
            // The result holds the first part followed by the second.
            byte[] result = new byte[secondPart.Length + firstPart.Length];
            Buffer.BlockCopy(firstPart, 0, result, 0, firstPart.Length);
            Buffer.BlockCopy(secondPart, 0, result, firstPart.Length, secondPart.Length);
            return result;
        }
    }
}
