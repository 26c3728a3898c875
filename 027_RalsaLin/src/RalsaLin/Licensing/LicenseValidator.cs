/*
 * Checks a pasted license key and reports whether it is a pro license through a callback and three
 * ref hash outputs. SetLicense stores the key once, and ValidateLicense then picks a path by the
 * key's last character. The A and B paths split off a fixed-length text part and check it against
 * the blacklist and the signature. They then check the product and the release date, plus an end
 * date for B, before SetProLicense fills the hashes. Every failure throws LicenseException, apart
 * from a missing key, which returns false. One static Random is shared by all instances and feeds
 * every hash value.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;


namespace RalsaLin.Licensing
{
    class LicenseValidator
    {
        static Random random = new Random();

        /// <summary>
        /// Stored as char arrays and compared with SequenceEqual, so a match needs the same length
        /// and characters. Every entry is 18 characters long, so only the 18-character text of an A
        /// key can equal one.
        /// </summary>
        static readonly IEnumerable<char[]> BlacklistedKeys = new[] {
			"DN-2021Oct08-hlBxJ".ToCharArray(),
			"SN-2021Oct22-QQ5tg".ToCharArray(),
			"SN-2021Oct28-Qf0Fz".ToCharArray(),
			"SN-2021Oct29-pZPjb".ToCharArray(),
			"DN-2021Oct29-aJ1H6".ToCharArray(),
			"PN-2021Oct29-qVDtU".ToCharArray(),
			"EN-2021Oct29-JoyF8".ToCharArray(),
			"AN-2021Oct29-ZbpLX".ToCharArray(),
			"SN-2021Oct29-FLFek".ToCharArray(),
			"SN-2021Nov17-MzbZ8".ToCharArray(),
			"DN-2021Nov17-NqdA7".ToCharArray(),
			"PN-2021Nov17-Svqpu".ToCharArray(),
			"EN-2021Nov17-RdUMk".ToCharArray(),
			"AN-2021Nov17-eMXfz".ToCharArray(),
			"AN-2021Nov21-KC7i4".ToCharArray(),
			"AN-2021Nov26-WbyCa".ToCharArray(),
			"SN-2021Nov26-LgSNl".ToCharArray(),
			"DN-2021Nov26-LJZ1z".ToCharArray(),
			"PN-2021Nov26-VdTqB".ToCharArray(),
			"EN-2021Nov26-yjAun".ToCharArray(),
			"AN-2021Nov26-bUBe7".ToCharArray(),
			"SN-2021Nov30-U3qyl".ToCharArray(),
			"DN-2021Dec08-1XQ8j".ToCharArray(),
			"AN-2021Dec13-mEb8m".ToCharArray(),
			"AN-2022Jan04-HexdJ".ToCharArray(),
			"DN-2022Jan06-NeVzZ".ToCharArray(),
			"DN-2022Jan13-6u0m0".ToCharArray(),
			"SN-2022Jan17-ZtJKa".ToCharArray(),
			"SN-2022Jan19-BCeec".ToCharArray(),
			"DN-2022Feb17-kT3Q7".ToCharArray(),
			"SN-2022Feb22-FJSWx".ToCharArray(),
			"AN-2022Mar15-N9zT2".ToCharArray(),
			"SN-2022Apr22-ioM3V".ToCharArray(),
			"DN-2022Apr22-0IFi7".ToCharArray(),
			"PN-2022Apr22-mLMZI".ToCharArray(),
			"EN-2022Apr22-WkX2Z".ToCharArray(),
			"AN-2022Apr22-Y3XE2".ToCharArray(),
			"SN-2022Apr28-SEVXE".ToCharArray(),
			"DN-2022Apr28-x1MeT".ToCharArray(),
			"PN-2022Apr28-78F6g".ToCharArray(),
			"EN-2022Apr28-YNLQ4".ToCharArray(),
			"AN-2022Apr28-CWu9o".ToCharArray(),
			"AN-2022May04-hJvzC".ToCharArray(),
			"AN-2022Jun20-MgkAI".ToCharArray(),
			"AN-2022Jun20-p9ehx".ToCharArray(),
			"SN-2022Jun29-lvyEK".ToCharArray(),
			"AN-2022Jul15-Npvna".ToCharArray(),
			"AN-2022Jul16-oxl20".ToCharArray(),
			"AN-2022Jul19-OhPTy".ToCharArray(),
			"AN-2022Aug11-sF6yy".ToCharArray(),
			"SN-2022Aug04-vcOUk".ToCharArray(),
			"DN-2022Aug04-QQy4B".ToCharArray(),
			"SN-2022Aug25-UP7QU".ToCharArray(),
			"EN-2022Sep08-WBqmO".ToCharArray(),
			"DN-2022Sep09-kQ5GV".ToCharArray(),
			"SN-2022Oct03-Tb3ll".ToCharArray(),
			"PN-2022Nov21-Gh4CT".ToCharArray(),
			"DN-2023Jan23-h6cQv".ToCharArray(),
			"SN-2023Jan29-KpOgz".ToCharArray(),
			"PN-2023Jan29-zMFbu".ToCharArray(),
			"AN-2023Jan29-81Ohh".ToCharArray(),
			"EN-2023Jan29-dr6Ie".ToCharArray(),
			"DN-2023Jan29-ewBqL".ToCharArray(),
			"IN-2023Jan29-FCGO0".ToCharArray(),
			"DN-2023Feb02-goenp".ToCharArray(),
			"SN-2023Mar06-O88ra".ToCharArray(),
			"SN-2023Mar14-u4fNv".ToCharArray(),
			"SN-2023Mar23-j6BgX".ToCharArray()
		};

        /// <summary>
        /// Support window for keys dated from the cut-off year onward; ValidateReleaseDate gives
        /// older keys 18 months.
        /// </summary>
        static readonly int SupportPeriodInMonths = 12;

        /// <summary>
        /// Only the first non-null key is kept, so later calls are ignored. A null argument throws
        /// on Replace before anything is stored.
        /// </summary>
        public void SetLicense(string newLicenseKey)
        {
            // Don't change if we are already set
            if (licenseKey != null)
            {
                return;
            }

            licenseKey = newLicenseKey.Replace('‐', '-'); // replace all non-ascii "hyphen" with ascii "hyphen" -- needed when someone pastes text from PayPal page.
        }

        string licenseKey;
        /// <summary>
        /// The pattern is not anchored, so four dash-joined groups of four alphanumerics anywhere
        /// in the key count as the old format.
        /// </summary>
        static readonly Regex OldLicenseKeyRegex = new Regex("[a-zA-Z0-9]{4}-[a-zA-Z0-9]{4}-[a-zA-Z0-9]{4}-[a-zA-Z0-9]{4}");

        /// <summary>
        /// Returns true if a license key was detected.
        /// </summary>
        /// <param name="isProSetter">called once to set productMode</param>
        public bool ValidateLicense(string productIdentifier, string releaseDate, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
			// No key means no license: returns false without calling isProSetter or touching the
			// ref hashes.
			if (string.IsNullOrEmpty(licenseKey))
			{
				return false;
			}

            // Old-format keys are rejected with their own message before the type character is
            // read.
            if (IsOldLicenseKey())
            {
                throw new LicenseException($"The serial key \"{licenseKey}\" is not valid. You are probably using serial key for an older version of the product. Please purchase an updated license to use this product.");
            }

			// The final character selects the key type. It is never part of the text or the
			// signature that the A and B paths extract.
			switch (licenseKey[licenseKey.Length - 1])
			{
				case 'A':
					return ValidateLicenseA(productIdentifier, releaseDate, isProSetter, ref hashA, ref hashB, ref hashC);

				case 'B':
					return ValidateLicenseB(productIdentifier, releaseDate, isProSetter, ref hashA, ref hashB, ref hashC);

				case 'Y':
					return FreeLicense(isProSetter, ref hashA, ref hashB, ref hashC);

				default:
					ThrowInvalidKeyFormatException();
                    // Unreachable because ThrowInvalidKeyFormatException always throws; it is
                    // there only because the method must return a value.
                    return false;
			}
		}

        bool IsOldLicenseKey()
        {
            return OldLicenseKeyRegex.IsMatch(licenseKey);
        }
        
        /// <summary>
        /// Layout: 18 text characters, then the Base64 signature, then the type character. For a
        /// 50-character key, the signature is Substring(18, 31), which covers indexes 18 to 48, and
        /// index 49 holds the 'A'.
        /// </summary>
        bool ValidateLicenseA(string productIdentifier, string releaseDate, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            if (licenseKey.Length < 50)
            {
                ThrowInvalidKeyFormatException();
            }

            var text = licenseKey.Substring(0, 18);
            var signature = licenseKey.Substring(18, licenseKey.Length - 19);

            // The blacklist is checked before the signature, and both run before Split. A
            // malformed but signed text could still make components[1] fail in ParseExact or be
            // missing.
            ValidateBlackListedLicenses(text);
            ValidateSignature(text, signature);

            var components = text.Split('-');
            ValidateProduct(components[0], productIdentifier);
            ValidateReleaseDate(components[1], releaseDate);

            SetProLicense(text, signature, isProSetter, ref hashA, ref hashB, ref hashC);

            return true;
        }

        /// <summary>
        /// Same layout as the A path, but with a 28-character text whose third dash-separated part
        /// is an end date. A 50-character key leaves a 21-character signature.
        /// </summary>
        bool ValidateLicenseB(string productIdentifier, string releaseDate, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            if (licenseKey.Length < 50)
            {
                ThrowInvalidKeyFormatException();
            }

            var text = licenseKey.Substring(0, 28);
            var signature = licenseKey.Substring(28, licenseKey.Length - 29);

            ValidateBlackListedLicenses(text);
            ValidateSignature(text, signature);

            var components = text.Split('-');
            ValidateProduct(components[0], productIdentifier);
            ValidateReleaseDate(components[1], releaseDate);
            ValidateEndDate(components[2]);

            SetProLicense(text, signature, isProSetter, ref hashA, ref hashB, ref hashC);

            return true;
        }

        void ValidateSignature(string text, string signature)
        {
            if (!SignatureVerifier.Verify(text, signature))
            {
                ThrowInvalidKeyFormatException();
            }
        }

        /// <summary>
        /// A linear scan over every blacklist entry, which throws a generic message that does not
        /// name the key.
        /// </summary>
        void ValidateBlackListedLicenses(string license)
        {
            var licenseKey = license.ToCharArray();
            if (BlacklistedKeys.Any(blacklistedKey => blacklistedKey.SequenceEqual(licenseKey)))
            {
                throw new LicenseException("The serial key is not valid.");
            }
        }

        void ThrowInvalidKeyFormatException()
        {
            throw new LicenseException("The serial key is not valid. The key has invalid format.");
        }

        void ValidateProduct(string licenseProduct, string productIdentifier)
        {
            if (licenseProduct != productIdentifier)
            {
                throw new LicenseException("The serial key is not valid. The serial key is for a different product.");
            }
        }

        /// <summary>
        /// Both dates use the invariant "yyyyMMMdd" form, such as four digits, an English month
        /// abbreviation and two digits. ParseExact throws FormatException on anything else.
        /// </summary>
        void ValidateReleaseDate(string licenseDate, string releaseDateString)
        {
            var startDate = DateTime.ParseExact(licenseDate, "yyyyMMMdd", CultureInfo.InvariantCulture);
            var endDate = DateTime.ParseExact(releaseDateString, "yyyyMMMdd", CultureInfo.InvariantCulture);

            // Equality passes. With a 12-month period, a key dated the 10th of a month accepts
            // release dates up to the 10th of that month a year later, and rejects the 11th.
            if (startDate.AddMonths(startDate.Year < 2023 ? 18 : SupportPeriodInMonths) < endDate)
            {
                throw new LicenseException("The serial key is not valid. The support period for your license key has ended. Please purchase an updated license or use an older version.");
            }
        }

        void ValidateEndDate(string endDateString)
        {
            // The parsed end date is at midnight, so comparing it with local DateTime.Now makes
            // the key expire as that day begins.
            var endDate = DateTime.ParseExact(endDateString, "yyyyMMMdd", CultureInfo.InvariantCulture);

            if (DateTime.Now > endDate)
            {
                throw new LicenseException("The serial key is not valid. License expired.");
            }
        }

        /// <summary>
        /// Called only after every check has passed, from the A and B paths, whose texts are 18 or
        /// 28 characters long.
        /// </summary>
        private void SetProLicense(string text, string signature, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            // Pro mode depends only on signature length. A 50-character A key has a 31-character
            // signature, giving true.
            isProSetter(signature.Length > 20);

            // The upper bound of Next is exclusive, so hashA is in the range 111 to 12566.
            int hashAResult = random.Next(111, 12567);

            int hashBResult = GetHashB(hashAResult);
			
            // Stays 0 unless the first callback has run by the time SetHashFactor returns, because
            // the lambda assigns this captured local.
            int hashCResult = 0;

			HashFactorCSetter.SetHashFactor(
                factorA => {
                    ValidateSignature(text, signature);

				    // Both callers pass texts longer than 10 characters, so factorB is always 59
				    // here.
				    var factorB = text.Length > 10 ? 59 : 58;

				    // For example, if factorA is 47, hashA is 200 and hashB is 269, then hashC is
				    // 47·200 + 59·269 = 25271.
				    hashCResult = factorA*hashAResult + factorB*hashBResult;
                },
                () => {
                    ValidateSignature(text, signature);
                }
            );

            // The ref outputs are written only after SetHashFactor returns, so a throw inside it
            // leaves the caller's values unchanged.
            hashA = hashAResult;
            hashB = hashBResult;
            hashC = hashCResult;

		}

		int GetHashB(int hashA)
		{
			// hashB exceeds hashA by 23 times a value from 3 to 1795, so the difference is a
			// multiple of 23 between 69 and 41285.
			return hashA + 23*random.Next(3, 1796);
		}

        /// <summary>
        /// Non-pro path with no signature or date checks. hashB is always exactly 150 below hashA,
        /// which ranges from 1112 to 12566, and hashC is an independent value from 123 to 2446.
        /// </summary>
        bool FreeLicense(Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            isProSetter(false);
            hashA = random.Next(1112, 12567);
            hashB = hashA - 150;
            hashC = random.Next(123, 2447);
            return true;
        }
    }
}
