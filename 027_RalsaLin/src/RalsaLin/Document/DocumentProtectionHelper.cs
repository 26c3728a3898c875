// The salt and the hash of the editing-restriction password that a document stores in
// w:documentProtection (SHA-1 over the salt and the legacy 32-bit password key, then spun
// cryptSpinCount times), used by DocumentProtection.Password.SetPassword.
using System;
using System.Security.Cryptography;
using System.Text;

namespace RalsaLin.Document
{
	internal static class DocumentProtectionHelper
	{
		private static readonly int[] InitialCode =
		{
			0xE1F0, 0x1D0F, 0xCC9C, 0x84C0, 0x110C, 0x0E10, 0xF1CE, 0x313E, 0x1872, 0xE139, 0xD40F, 0x84F9, 0x280C, 0xA96A, 0x4EC3
		};

		private static readonly int[,] XorMatrix =
		{
			{ 0xAEFC, 0x4DD9, 0x9BB2, 0x2745, 0x4E8A, 0x9D14, 0x2A09 },
			{ 0x7B61, 0xF6C2, 0xFDA5, 0xEB6B, 0xC6F7, 0x9DCF, 0x2BBF },
			{ 0x4563, 0x8AC6, 0x05AD, 0x0B5A, 0x16B4, 0x2D68, 0x5AD0 },
			{ 0x0375, 0x06EA, 0x0DD4, 0x1BA8, 0x3750, 0x6EA0, 0xDD40 },
			{ 0xD849, 0xA0B3, 0x5147, 0xA28E, 0x553D, 0xAA7A, 0x44D5 },
			{ 0x6F45, 0xDE8A, 0xAD35, 0x4A4B, 0x9496, 0x390D, 0x721A },
			{ 0xEB23, 0xC667, 0x9CEF, 0x29FF, 0x53FE, 0xA7FC, 0x5FD9 },
			{ 0x47D3, 0x8FA6, 0x0F6D, 0x1EDA, 0x3DB4, 0x7B68, 0xF6D0 },
			{ 0xB861, 0x60E3, 0xC1C6, 0x93AD, 0x377B, 0x6EF6, 0xDDEC },
			{ 0x45A0, 0x8B40, 0x06A1, 0x0D42, 0x1A84, 0x3508, 0x6A10 },
			{ 0xAA51, 0x4483, 0x8906, 0x022D, 0x045A, 0x08B4, 0x1168 },
			{ 0x76B4, 0xED68, 0xCAF1, 0x85C3, 0x1BA7, 0x374E, 0x6E9C },
			{ 0x3730, 0x6E60, 0xDCC0, 0xA9A1, 0x4363, 0x86C6, 0x1DAD },
			{ 0x3331, 0x6662, 0xCCC4, 0x89A9, 0x0373, 0x06E6, 0x0DCC },
			{ 0x1021, 0x2042, 0x4084, 0x8108, 0x1231, 0x2462, 0x48C4 }
		};

		/// <summary>16 random bytes, in base 64.</summary>
		public static String GenerateRandomSalt()
		{
			byte[] salt = new byte[16];
			using (var random = new RNGCryptoServiceProvider())
				random.GetBytes(salt);
			return System.Convert.ToBase64String(salt);
		}

		/// <summary>The base-64 SHA-1 hash of the password with the given base-64 salt and spin count.</summary>
		public static String CalculateHash(String password, String salt, Int32 spinCount)
		{
			byte[] key = Encoding.Unicode.GetBytes(GetLegacyKeyHex(password ?? String.Empty));
			byte[] saltBytes = System.Convert.FromBase64String(salt);

			using (var sha1 = SHA1.Create())
			{
				byte[] hash = sha1.ComputeHash(Concat(saltBytes, key));
				for (int i = 0; i < spinCount; i++)
					hash = sha1.ComputeHash(Concat(hash, BitConverter.GetBytes(i)));
				return System.Convert.ToBase64String(hash);
			}
		}

		// The legacy 32-bit key of at most 15 characters, its bytes low first, in upper-case hex.
		private static String GetLegacyKeyHex(String password)
		{
			if (password.Length > 15)
				password = password.Substring(0, 15);
			int length = password.Length;
			if (length == 0)
				return "00000000";

			byte[] chars = new byte[length];
			for (int i = 0; i < length; i++)
			{
				int c = password[i];
				chars[i] = (byte)((c & 0xFF) != 0 ? c & 0xFF : c >> 8);
			}

			int high = InitialCode[length - 1];
			for (int i = 0; i < length; i++)
			{
				int row = 15 - length + i;
				for (int bit = 0; bit < 7; bit++)
					if ((chars[i] & (1 << bit)) != 0)
						high ^= XorMatrix[row, bit];
			}

			int low = 0;
			for (int i = length - 1; i >= 0; i--)
				low = (((low >> 14) & 1) | ((low << 1) & 0x7FFF)) ^ chars[i];
			low = (((low >> 14) & 1) | ((low << 1) & 0x7FFF)) ^ length ^ 0xCE4B;

			uint key = ((uint)high << 16) | (uint)low;
			var hex = new StringBuilder(8);
			for (int i = 0; i < 4; i++)
				hex.Append(((key >> (8 * i)) & 0xFF).ToString("X2"));
			return hex.ToString();
		}

		private static byte[] Concat(byte[] first, byte[] second)
		{
			byte[] result = new byte[first.Length + second.Length];
			Buffer.BlockCopy(first, 0, result, 0, first.Length);
			Buffer.BlockCopy(second, 0, result, first.Length, second.Length);
			return result;
		}
	}
}
