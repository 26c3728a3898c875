/*
 * Holds a document's editing-restriction settings and an optional password record. The public
 * flags are plain properties. StartEnforcingProtection and StopProtection change them together
 * with the password and, when a Document is attached, the document's TrackRevisions setting. The
 * nested Password class keeps its attributes in a string dictionary where setting a null or empty
 * value removes the entry. Its SetPassword writes fixed algorithm attributes, keeps any existing
 * salt and spin count or creates defaults, and stores the computed hash.
 */
namespace RalsaLin.Office.Document
{
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Globalization;
    using RalsaLin.Office.OpenXml;

    /// <summary>
    /// Represents a document protection.
    /// </summary>
    public sealed class DocumentProtection
    {
        /// <summary>
        /// The owning document. When it is non-null, StartEnforcingProtection and StopProtection
        /// also update its Settings.TrackRevisions.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal DocumentModel Document
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a value indicating whether only "No changes (read only)" editing restriction is available when "Formatting restrictions" option is selected.
        /// </summary>
        public bool LimitFormatting
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a value indicating whether editing restriction should be enforced.
        /// </summary>
        public bool EnforceEditingRestriction
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets an editing restriction that should be enforced.
        /// </summary>
        public EditingRestrictionType EditingRestriction
        {
            get;
            set;
        }

        /// <summary>
        /// Null means there is no password. HasPassword, HasData, ToString and Clone all test this
        /// for null.
        /// </summary>
        internal DocumentProtection.Password PasswordData
        {
            get;
            set;
        }

        internal DocumentProtection()
        {
        }

        /// <summary>
        /// Gets a value indicating whether document protection has a password.
        /// </summary>
        public bool HasPassword
        {
            get
            {
                return this.PasswordData != null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasData
        {
            get
            {
                // True when any setting differs from these baselines: both flags false, the
                // restriction NoChanges, and no password record.
                return this.LimitFormatting
                    || this.EnforceEditingRestriction
                    || this.EditingRestriction != EditingRestrictionType.NoChanges
                    || this.PasswordData != null;
            }
        }

        /// <summary>
        /// Removes the password or sets the password to the specified word.
        /// </summary>
        /// <param name="password">The password to set or <c>null</c> or empty to remove the password.</param>
        public void SetPassword(string password)
        {
            // Null or empty drops the whole record, including its salt and spin count, instead of
            // hashing an empty string.
            if (string.IsNullOrEmpty(password))
            {
                this.PasswordData = null;
                return;
            }

            // An existing record is reused, so its stored salt and spin count carry over into the
            // new hash.
            if (this.PasswordData == null)
                this.PasswordData = new DocumentProtection.Password();

            this.PasswordData.SetPassword(password);
        }

        /// <summary>
        /// Starts enforcing the specified editing restriction with the specified password.
        /// </summary>
        /// <param name="editingRestriction">The editing restriction that should be enforced.</param>
        /// <param name="password">The password to set or <c>null</c> or empty to remove the password.</param>
        public void StartEnforcingProtection(EditingRestrictionType editingRestriction, string password)
        {
            this.EditingRestriction = editingRestriction;
            this.EnforceEditingRestriction = true;
            this.SetPassword(password);

            // Without an attached Document, only the protection fields change. A TrackedChanges
            // restriction turns revision tracking on; any other restriction sets it to null, not
            // false.
            if (Document != null)
            {
                Document.Settings.TrackRevisions = EditingRestriction == EditingRestrictionType.TrackedChanges ? true : (bool?)null;
            }
        }

        /// <summary>
        /// Stops enforcing editing restriction and removes password protection.
        /// </summary>
        public void StopProtection()
        {
            this.EnforceEditingRestriction = false;
            this.SetPassword(null);

            // TrackRevisions is cleared only when the current restriction is TrackedChanges.
            // EditingRestriction itself is left unchanged, so it keeps its value after protection
            // stops.
            if (Document != null & EditingRestriction == EditingRestrictionType.TrackedChanges)
                Document.Settings.TrackRevisions = null;
        }

        /// <summary>
        /// Document is not copied, so the clone starts detached. The password record is copied
        /// entry by entry, so the two instances never share one dictionary.
        /// </summary>
        internal DocumentProtection Clone()
        {
            return new DocumentProtection
            {
                LimitFormatting = this.LimitFormatting,
                EnforceEditingRestriction = this.EnforceEditingRestriction,
                EditingRestriction = this.EditingRestriction,
                PasswordData = (this.PasswordData != null) ? this.PasswordData.Clone() : null,
            };
        }

        /// <inheritdoc />
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture,
                "EnforceEditingRestriction = {0}, EditingRestriction = {1}, LimitFormatting = {2}, HasPassword = {3}",
                this.EnforceEditingRestriction, this.EditingRestriction, this.LimitFormatting,
                this.PasswordData != null);
        }

        internal sealed class Password : IEnumerable<KeyValuePair<string, string>>
        {
            private readonly Dictionary<string, string> attributes = new Dictionary<string, string>();

            public int CryptSpinCount
            {
                get
                {
                    int value;
                    // A missing or non-numeric value reads as 0, which SetPassword treats as
                    // unset.
                    return int.TryParse(this["cryptSpinCount"], NumberStyles.Integer, CultureInfo.InvariantCulture, out value) ? value : 0;
                }

                set
                {
                    this["cryptSpinCount"] = value.ToString(CultureInfo.InvariantCulture);
                }
            }

            public string Salt
            {
                get
                {
                    return this["salt"];
                }

                set
                {
                    this["salt"] = value;
                }
            }

            public string Hash
            {
                get
                {
                    return this["hash"];
                }

                set
                {
                    this["hash"] = value;
                }
            }

            /// <summary>
            /// An unknown name returns null instead of throwing.
            /// </summary>
            public string this[string name]
            {
                get
                {
                    string value;
                    return this.attributes.TryGetValue(name, out value) ? value : null;
                }

                set
                {
                    // Setting null or empty removes the key, so enumeration yields only attributes
                    // that have content.
                    if (string.IsNullOrEmpty(value))
                        this.attributes.Remove(name);
                    else
                        this.attributes[name] = value;
                }
            }

            public IEnumerator<KeyValuePair<string, string>> GetEnumerator()
            {
                return this.attributes.GetEnumerator();
            }

            System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
            {
                return this.GetEnumerator();
            }

            public void SetPassword(string password)
            {
                // Any extended algorithm and provider attributes already present are removed
                // before the fixed values below are written.
                this["algIdExtSource"] = null;
                this["algIdExt"] = null;
                this["cryptProvider"] = null;
                this["cryptProviderTypeExtSource"] = null;
                this["cryptProviderTypeExt"] = null;

                this["cryptAlgorithmClass"] = "hash";
                this["cryptAlgorithmType"] = "typeAny";
                this["cryptAlgorithmSid"] = "4";
                this["cryptProviderType"] = "rsaFull";

                // An existing salt is kept. A random salt is generated and stored only when none
                // is present.
                string salt = this.Salt;
                if (string.IsNullOrEmpty(salt))
                {
                    this.Salt = salt = DocumentProtectionHelper.GenerateRandomSalt();
                }
                
                int cryptSpinCount = this.CryptSpinCount;
                // A zero, negative or unparsable count falls back to 10000. That value is both
                // stored as an attribute and passed to the hash calculation.
                if (cryptSpinCount <= 0)
                {
                    this.CryptSpinCount = cryptSpinCount = 10000;
                }

                this.Hash = DocumentProtectionHelper.CalculateHash(password, salt, cryptSpinCount);
            }

            public Password Clone()
            {
                Password clone = new Password();
                foreach (var item in this.attributes)
                {
                    clone.attributes.Add(item.Key, item.Value);
                }

                return clone;
            }
        }
    }
}
