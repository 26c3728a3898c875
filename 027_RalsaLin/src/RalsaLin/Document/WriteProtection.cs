/*
 * Stores the read-only recommendation and a salted, iterated SHA-1 hash of a write-protection
 * password. SetPassword first clears the hash, salt and Tag, then hashes any non-empty password.
 * The hash is SHA-1 of salt plus UTF-16 password, then 100000 rounds of hashing the previous
 * digest plus a 4-byte counter. Salt and hash are kept as Base64.
 */
using System;
using System.Security.Cryptography;
using System.Text;

namespace RalsaLin.Document
{
	public sealed class WriteProtection
	{
		internal const int Iterations = 100000;

		public bool ReadOnlyRecommended { get; set; }
		internal string PasswordHash { get; set; }
		internal string Salt { get; set; }
		internal object Tag { get; set; }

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

		public bool HasPassword
		{
			get { return !string.IsNullOrEmpty(PasswordHash); }
		}

		public WriteProtection Clone()
		{
			return new WriteProtection(this);
		}

		public void SetPassword(string password)
		{
			// Passwords may have at most 15 characters. Null or empty only clears the protection.
			if (password != null && password.Length > 15)
				throw new ArgumentException("Password is too long. Write protection password cannot have more than 15 characters.");

			Tag = null;
			PasswordHash = null;
			Salt = null;

			if (string.IsNullOrEmpty(password))
				return;

			CalculatePasswordHash(password);
		}

		private void CalculatePasswordHash(string password)
		{
			Salt = CreateSalt(24); // saltSize

			var data = ConcatenateByteArrays(Convert.FromBase64String(Salt), Encoding.Unicode.GetBytes(password));

			using (SHA1 sha1 = SHA1.Create())
			{
				data = sha1.ComputeHash(data);
				var endbytes = new byte[4];
				for (int i = 0; i < Iterations; ++i)
				{
					// The counter is appended little-endian. For example, i = 258 gives bytes 02
					// 01 00 00.
					endbytes[0] = Convert.ToByte(i & 0xFF);
					endbytes[1] = Convert.ToByte((i & 0xFF00) >> 8);
					endbytes[2] = Convert.ToByte((i & 0xFF0000) >> 16);
					endbytes[3] = Convert.ToByte((i & 4278190080L) >> 24);
					data = ConcatenateByteArrays(data, endbytes);
					data = sha1.ComputeHash(data);
				}
			}

			PasswordHash = Convert.ToBase64String(data);
		}

		private static string CreateSalt(int saltSize)
		{
			var salt = new byte[saltSize];
			// The 24 random bytes contain no zeros.
			RandomNumberGenerator.Create().GetNonZeroBytes(salt);
			return Convert.ToBase64String(salt);
		}

		private static byte[] ConcatenateByteArrays(byte[] firstPart, byte[] secondPart)
		{
			// The result is firstPart followed by secondPart.
			var newData = new byte[secondPart.Length + firstPart.Length];
			Buffer.BlockCopy(firstPart, 0, newData, 0, firstPart.Length);
			Buffer.BlockCopy(secondPart, 0, newData, firstPart.Length, secondPart.Length);
			return newData;
		}
	}
}
