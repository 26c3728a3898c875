/*
 * Checks a stored serial key and reports whether the product may run and whether it runs as pro.
 * SetLicense stores the key once, and ValidateLicense then routes on the key's last character.
 * Keys ending in 'A' or 'B' are split into a text part and a signature, and the text must pass the
 * blacklist, the signature check, the product match and the date checks, in that order. Keys
 * ending in 'Y' skip all checks and run as free. Any rejection is a LicenseException, or a
 * FormatException from date parsing. On success the three ref hash values are filled from the
 * shared static Random, with different arithmetic for pro and free results.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;

namespace RalsaLin.Office.Licensing
{
    /// <summary>
    /// License validator class.
    /// </summary>
    internal class LicenseValidator
    {
        /// <summary>
        /// Shared by every instance for the hash values handed back through the ref parameters.
        /// </summary>
        private static Random random = new Random();
        
        /// <summary>
        /// Compared against the text part of a key, not the whole key; an entry matches only when
        /// its length and every character equal that text.
        /// </summary>
        private static readonly IEnumerable<char[]> BlacklistedKeys = new[]
        {
            new[] { 'D', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '0', '8', '-', 'h', 'l', 'B', 'x', 'J' },
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '2', '-', 'Q', 'Q', '5', 't', 'g' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '8', '-', 'Q', 'f', '0', 'F', 'z' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '9', '-', 'p', 'Z', 'P', 'j', 'b' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '9', '-', 'a', 'J', '1', 'H', '6' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '9', '-', 'q', 'V', 'D', 't', 'U' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '9', '-', 'J', 'o', 'y', 'F', '8' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '9', '-', 'Z', 'b', 'p', 'L', 'X' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'O', 'c', 't', '2', '9', '-', 'F', 'L', 'F', 'e', 'k' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '1', '7', '-', 'M', 'z', 'b', 'Z', '8' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '1', '7', '-', 'N', 'q', 'd', 'A', '7' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '1', '7', '-', 'S', 'v', 'q', 'p', 'u' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '1', '7', '-', 'R', 'd', 'U', 'M', 'k' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '1', '7', '-', 'e', 'M', 'X', 'f', 'z' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '1', '-', 'K', 'C', '7', 'i', '4' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '6', '-', 'W', 'b', 'y', 'C', 'a' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '6', '-', 'L', 'g', 'S', 'N', 'l' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '6', '-', 'L', 'J', 'Z', '1', 'z' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '6', '-', 'V', 'd', 'T', 'q', 'B' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '6', '-', 'y', 'j', 'A', 'u', 'n' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '2', '6', '-', 'b', 'U', 'B', 'e', '7' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '1', 'N', 'o', 'v', '3', '0', '-', 'U', '3', 'q', 'y', 'l' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '1', 'D', 'e', 'c', '0', '8', '-', '1', 'X', 'Q', '8', 'j' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '1', 'D', 'e', 'c', '1', '3', '-', 'm', 'E', 'b', '8', 'm' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'J', 'a', 'n', '0', '4', '-', 'H', 'e', 'x', 'd', 'J' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'J', 'a', 'n', '0', '6', '-', 'N', 'e', 'V', 'z', 'Z' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'J', 'a', 'n', '1', '3', '-', '6', 'u', '0', 'm', '0' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'J', 'a', 'n', '1', '7', '-', 'Z', 't', 'J', 'K', 'a' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'J', 'a', 'n', '1', '9', '-', 'B', 'C', 'e', 'e', 'c' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'F', 'e', 'b', '1', '7', '-', 'k', 'T', '3', 'Q', '7' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'F', 'e', 'b', '2', '2', '-', 'F', 'J', 'S', 'W', 'x' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'M', 'a', 'r', '1', '5', '-', 'N', '9', 'z', 'T', '2' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '2', '-', 'i', 'o', 'M', '3', 'V' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '2', '-', '0', 'I', 'F', 'i', '7' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '2', '-', 'm', 'L', 'M', 'Z', 'I' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '2', '-', 'W', 'k', 'X', '2', 'Z' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '2', '-', 'Y', '3', 'X', 'E', '2' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '8', '-', 'S', 'E', 'V', 'X', 'E' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '8', '-', 'x', '1', 'M', 'e', 'T' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '8', '-', '7', '8', 'F', '6', 'g' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '8', '-', 'Y', 'N', 'L', 'Q', '4' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'A', 'p', 'r', '2', '8', '-', 'C', 'W', 'u', '9', 'o' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'M', 'a', 'y', '0', '4', '-', 'h', 'J', 'v', 'z', 'C' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'J', 'u', 'n', '2', '0', '-', 'M', 'g', 'k', 'A', 'I' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'J', 'u', 'n', '2', '0', '-', 'p', '9', 'e', 'h', 'x' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'J', 'u', 'n', '2', '9', '-', 'l', 'v', 'y', 'E', 'K' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'J', 'u', 'l', '1', '5', '-', 'N', 'p', 'v', 'n', 'a' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'J', 'u', 'l', '1', '6', '-', 'o', 'x', 'l', '2', '0' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'J', 'u', 'l', '1', '9', '-', 'O', 'h', 'P', 'T', 'y' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '2', 'A', 'u', 'g', '1', '1', '-', 's', 'F', '6', 'y', 'y' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'A', 'u', 'g', '0', '4', '-', 'v', 'c', 'O', 'U', 'k' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'A', 'u', 'g', '0', '4', '-', 'Q', 'Q', 'y', '4', 'B' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'A', 'u', 'g', '2', '5', '-', 'U', 'P', '7', 'Q', 'U' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '2', 'S', 'e', 'p', '0', '8', '-', 'W', 'B', 'q', 'm', 'O' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '2', 'S', 'e', 'p', '0', '9', '-', 'k', 'Q', '5', 'G', 'V' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '2', 'O', 'c', 't', '0', '3', '-', 'T', 'b', '3', 'l', 'l' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '2', 'N', 'o', 'v', '2', '1', '-', 'G', 'h', '4', 'C', 'T' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '3', '-', 'h', '6', 'c', 'Q', 'v' }, 
            new[] { 'S', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '9', '-', 'K', 'p', 'O', 'g', 'z' }, 
            new[] { 'P', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '9', '-', 'z', 'M', 'F', 'b', 'u' }, 
            new[] { 'A', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '9', '-', '8', '1', 'O', 'h', 'h' }, 
            new[] { 'E', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '9', '-', 'd', 'r', '6', 'I', 'e' }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '9', '-', 'e', 'w', 'B', 'q', 'L' }, 
            new[] { 'I', 'N', '-', '2', '0', '2', '3', 'J', 'a', 'n', '2', '9', '-', 'F', 'C', 'G', 'O', '0', }, 
            new[] { 'D', 'N', '-', '2', '0', '2', '3', 'F', 'e', 'b', '0', '2', '-', 'g', 'o', 'e', 'n', 'p' },
            new[] { 'S', 'N', '-', '2', '0', '2', '3', 'M', 'a', 'r', '0', '6', '-', 'O', '8', '8', 'r', 'a' },
            new[] { 'S', 'N', '-', '2', '0', '2', '3', 'M', 'a', 'r', '1', '4', '-', 'u', '4', 'f', 'N', 'v' },
            new[] { 'S', 'N', '-', '2', '0', '2', '3', 'M', 'a', 'r', '2', '3', '-', 'j', '6', 'B', 'g', 'X' }
        };
        
        /// <summary>
        /// Support period for licenses dated in or after the cutoff year used in
        /// ValidateReleaseDate; older licenses get 18 months there.
        /// </summary>
        private static readonly int SupportPeriodInMonths = 12;

        // This is a licenseKey variable.
        private string licenseKey;

        /// <summary>
        /// The first non-null key wins and later calls are ignored, so a second key cannot replace
        /// it. The key's Unicode hyphen characters are turned into ASCII '-' so that the later
        /// Split('-') and the blacklist comparison see ordinary separators.
        /// </summary>
        public void SetLicense(string newLicenseKey)
        {
            // Ensure the license is set only once.
            if (this.licenseKey != null)
            {
                return;
            }
            
            // Set the license key.
            this.licenseKey = newLicenseKey.Replace('‐', '-');
        }

        /// <summary>
        /// The pattern is not anchored, so IsMatch is true if four hyphen-joined groups of four
        /// letters or digits appear anywhere in the key.
        /// </summary>
        private static readonly Regex OldLicenseKeyRegex =
            new Regex(@"[a-zA-Z0-9]{4}-[a-zA-Z0-9]{4}-[a-zA-Z0-9]{4}-[a-zA-Z0-9]{4}");

        /// <summary>
        /// Validates private license. Returns true if license is valid.
        /// </summary>
        /// <returns>true if license is valid.</returns>
        public bool ValidateLicense(string productIdentifier, string releaseDate, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            // If license is not set or manually removed, then return false.
            if (string.IsNullOrEmpty(this.licenseKey))
            {
                // A null or empty key, including one never set, fails quietly instead of throwing.
                return false;
            }

            // Checking 4 letter-4 letter based keys
            if (this.IsOldLicenseKey())
            {
                // This check runs before the last-character switch, so a key of the old shape is
                // rejected with this message whatever it ends with.
                throw new LicenseException(
                    "The serial key \"" + this.licenseKey +
                    "\" is not valid. You are probably using serial key for an older version of the product. Please purchase an updated license to use this product.");
            }

            // Last is B, A or Y
            switch (this.licenseKey[this.licenseKey.Length - 1])
            {
                // The final character only selects the key type and is excluded from both the text
                // and the signature.
                case 'A':
                    return ValidateLicenseA(productIdentifier, releaseDate, isProSetter, ref hashA, ref hashB, ref hashC);
                case 'B':
                    return ValidateLicenseB(productIdentifier, releaseDate, isProSetter, ref hashA, ref hashB, ref hashC);
                case 'Y':
                    // 'Y' keys have no text or signature to check; any key of any length ending in
                    // 'Y' reaches this branch.
                    return FreeLicense(isProSetter, ref hashA, ref hashB, ref hashC);
                default:
                    // The helper always throws, so the return that follows only satisfies the
                    // compiler.
                    ThrowInvalidKeyFormatException();
                    return false;
            }
        }

        /// <summary>
        /// Works on the stored key, so it must not be called before SetLicense has stored a
        /// non-empty key.
        /// </summary>
        private bool IsOldLicenseKey()
        {
            return LicenseValidator.OldLicenseKeyRegex.IsMatch(this.licenseKey);
        }

        /// <summary>
        /// Handles keys whose text part is 18 characters long. It splits that text on '-' and
        /// checks fields 0 (product) and 1 (release date); there is no end date, so the license
        /// does not expire in time. Each check throws on failure, so reaching the final return
        /// means every check has passed.
        /// </summary>
        private bool ValidateLicenseA(string productIdentifier, string releaseDate, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            // Fifty characters is the minimum; shorter keys are rejected before any Substring
            // call.
            if (this.licenseKey.Length < 50)
            {
                ThrowInvalidKeyFormatException();
            }

            // Text contains ProductId, License date & time. License.
            string text = this.licenseKey.Substring(0, 18);
            // Takes everything after the text except the final type letter. For a 50-character key
            // this is 31 characters, indices 18 to 48.
            string signature = this.licenseKey.Substring(18, this.licenseKey.Length - 19);

            // The blacklist is checked before the signature, so a listed key gets the plain
            // blacklist message even if its signature is valid.
            ValidateBlackListedLicenses(text);

            // The text is compared with the product and dates only after its signature is
            // accepted.
            ValidateSignature(text, signature);

            // Valdaites the license
            string[] data = text.Split('-');

            ValidateProduct(data[0], productIdentifier);
            ValidateReleaseDate(data[1], releaseDate);

            // Runs only after every check has passed, so the ref hashes and the pro flag are not
            // touched for a rejected key.
            SetProLicense(text, signature, isProSetter, ref hashA, ref hashB, ref hashC);

            return true;
        }

        /// <summary>
        /// Like ValidateLicenseA, but the text part is 28 characters long and carries a third
        /// field, an end date, which is checked against the current time.
        /// </summary>
        private bool ValidateLicenseB(string productIdentifier, string releaseDate, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            // At the 50-character minimum the signature here is 21 characters, because the text
            // part takes 28.
            if (this.licenseKey.Length < 50)
            {
                ThrowInvalidKeyFormatException();
            }

            // Text contains ProductId, License date & time, End date & time, License.
            string text = this.licenseKey.Substring(0, 28);
            // Excludes the trailing 'B'; for a 50-character key this yields 21 characters, indices
            // 28 to 48.
            string signature = this.licenseKey.Substring(28, this.licenseKey.Length - 29);

            // Blacklist entries are compared over their full length, so an entry matches here only
            // if it is as long as this 28-character text.
            ValidateBlackListedLicenses(text);

            ValidateSignature(text, signature);

            // Valdaites the license
            string[] data = text.Split('-');

            ValidateProduct(data[0], productIdentifier);
            ValidateReleaseDate(data[1], releaseDate);
            // The end date is checked last, after the product and release date.
            ValidateEndDate(data[2]);

            SetProLicense(text, signature, isProSetter, ref hashA, ref hashB, ref hashC);

            return true;
        }

        /// <summary>
        /// SignatureVerifier decides validity; a false result is reported with the same
        /// invalid-format message as a malformed key.
        /// </summary>
        private void ValidateSignature(string text, string signature)
        {
            // Also called again from inside SetProLicense, so the same text and signature pair is
            // verified more than once per validation.
            if (!SignatureVerifier.Verify(text, signature))
            {
                ThrowInvalidKeyFormatException();
            }
        }

        /// <summary>
        /// Converts the text to a char array so that SequenceEqual can compare it element by
        /// element with each blacklist entry.
        /// </summary>
        private void ValidateBlackListedLicenses(string license)
        {
            char[] licenseKey = license.ToCharArray();
            if (BlacklistedKeys.Any(blacklistedKey => blacklistedKey.SequenceEqual(licenseKey)))
            {
                throw new LicenseException("The serial key is not valid.");
            }
        }

        /// <summary>
        /// Never returns normally; callers rely on that to stop validation.
        /// </summary>
        private void ThrowInvalidKeyFormatException()
        {
            throw new LicenseException("The serial key is not valid. The key has invalid format.");
        }

        /// <summary>
        /// An ordinal, case-sensitive string comparison of field 0 of the key text.
        /// </summary>
        private void ValidateProduct(string licenseProduct, string productIdentifier)
        {
            if (licenseProduct != productIdentifier)
            {
                throw new LicenseException("The serial key is not valid. The serial key is for a different product.");
            }
        }

        /// <summary>
        /// Both strings must match "yyyyMMMdd" exactly, with an English month abbreviation under
        /// the invariant culture; otherwise ParseExact throws a FormatException rather than a
        /// LicenseException.
        /// </summary>
        private void ValidateReleaseDate(string licenseDate, string releaseDateString)
        {
            DateTime licenseReleaseDate = DateTime.ParseExact(licenseDate, "yyyyMMMdd", CultureInfo.InvariantCulture);
            DateTime buildReleaseDate = DateTime.ParseExact(releaseDateString, "yyyyMMMdd", CultureInfo.InvariantCulture);

            // Validates the release date.
            int supportPeriod = licenseReleaseDate.Year < 2023 ? 18 : SupportPeriodInMonths;
            // The comparison is strict, so a build dated exactly on the last day of the support
            // period is accepted. For example, a license from the 15th of a month with a 12-month
            // period allows builds up to the 15th of the same month one year later.
            if (licenseReleaseDate.AddMonths(supportPeriod) < buildReleaseDate)
            {
                throw new LicenseException(
                    "The serial key is not valid. The support period for your license key has ended. Please purchase an updated license or use an older version.");
            }
        }

        /// <summary>
        /// The parsed end date has no time part, so it means midnight at the start of that day.
        /// </summary>
        private void ValidateEndDate(string endDateString)
        {
            DateTime endDate = DateTime.ParseExact(endDateString, "yyyyMMMdd", CultureInfo.InvariantCulture);
            DateTime now = DateTime.Now;
            // Compared with local time, so the license stops working as soon as the end day
            // begins.
            if (now > endDate)
            {
                throw new LicenseException("The serial key is not valid. License expired.");
            }
        }

        /// <summary>
        /// Marks the license as pro when its signature is longer than 20 characters. It then
        /// produces three linked numbers. For example, hashA = 200 and a random multiplier of 10
        /// give hashB = 430, and hashC = 47*200 + 59*430 = 34770. The ref parameters are written
        /// only at the end, so if the signature check inside the callbacks throws, the caller's
        /// values stay as they were.
        /// </summary>
        private void SetProLicense(string text, string signature, Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            // A 50-character key yields a 31-character signature for 'A' and a 21-character one
            // for 'B', so both count as pro at the minimum length.
            isProSetter(signature.Length > 20);
            // Random.Next excludes its upper bound, so hashA falls between 111 and 12566.
            var hashAResult = random.Next(111, 12567);
            // The difference between hashB and hashA is always a multiple of 23.
            var hashBResult = this.GetHashB(hashAResult);
            // Stays 0 unless HashFactorCSetter calls the setter callback, which it does only after
            // its validator callback returns without throwing.
            var hashCResult = 0;
            // The lambda captures hashCResult, and the assignment it makes is seen here because
            // SetHashFactor runs it synchronously before returning.
            HashFactorCSetter.SetHashFactor(new Action<int>((int factorA) => {
                ValidateSignature(text, signature);
                // The text here is always 18 or 28 characters, so this always picks 59.
                int factorC = text.Length > 10 ? 59 : 58;
                hashCResult = factorA * hashAResult + factorC * hashBResult;
            }), new Action(() => { ValidateSignature(text, signature); }));
            hashA = hashAResult;
            hashB = hashBResult;
            hashC = hashCResult;
        }

        private int GetHashB(int hashA)
        {
            // The multiplier ranges from 3 to 1795, so hashB exceeds hashA by between 69 and
            // 41285.
            return hashA + 23 * random.Next(3, 1796);
        }

        /// <summary>
        /// Result for 'Y' keys: the product is not pro, and nothing about the key beyond its last
        /// character is examined.
        /// </summary>
        private bool FreeLicense(Action<bool> isProSetter, ref int hashA, ref int hashB, ref int hashC)
        {
            isProSetter(false);
            hashA = random.Next(1112, 12567);
            // The free result keeps hashB exactly 150 below hashA, unlike the multiple-of-23 gap
            // in the pro result.
            hashB = hashA - 150;
            // hashC is random here and not derived from hashA or hashB.
            hashC = random.Next(123, 2447);
            return true;
        }
    }
}
