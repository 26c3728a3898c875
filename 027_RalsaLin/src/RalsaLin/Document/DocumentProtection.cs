/*
 * Holds a document's editing restriction, formatting limit and optional password data, and links
 * the tracked-changes restriction to the owning document's TrackRevisions setting. The password is
 * kept as a set of named string attributes; the hash is computed with a salt and a spin count, and
 * both are kept when the password is changed later. Clones copy the settings and password
 * attributes but are not attached to any document.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using RalsaLin.OpenXml;

namespace RalsaLin.Document
{
	public sealed class DocumentProtection
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal DocumentModel Document { get; set; }

		public Boolean LimitFormatting
		{
			get;
			set;
		}

		public Boolean EnforceEditingRestriction
		{
			get;
			set;
		}

		public EditingRestrictionType EditingRestriction
		{
			get;
			set;
		}

		internal Password PasswordData
		{
			get;
			set;
		}

		internal DocumentProtection() {}

		/// <summary>
		/// True when any protection setting differs from its default, including a stored password.
		/// </summary>
		public Boolean HasPassword => PasswordData != null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Boolean HasData => LimitFormatting || EnforceEditingRestriction || EditingRestriction != EditingRestrictionType.None || PasswordData != null;

		public void SetPassword(String password)
		{
			// A null or empty password drops all password data, salt and spin count included.
			if (String.IsNullOrEmpty(password))
				PasswordData = null;
			else
			{
				// An existing Password object is reused, so its salt and spin count carry over to
				// the new hash.
				if (PasswordData == null)
					PasswordData = new Password();
				PasswordData.SetPassword(password);
			}
		}

		public void StartEnforcingProtection(EditingRestrictionType editingRestriction, String password)
		{
			EditingRestriction = editingRestriction;
			EnforceEditingRestriction = true;
			SetPassword(password);
			// TrackedChanges turns revision tracking on; any other restriction clears the
			// document's TrackRevisions to null rather than false.
			if (Document != null)
				Document.Settings.TrackRevisions = EditingRestriction == EditingRestrictionType.TrackedChanges ? true : default(Boolean?);
		}

		public void StopProtection()
		{
			EnforceEditingRestriction = false;
			SetPassword(null);
			// EditingRestriction itself is left as it was; only a TrackedChanges restriction
			// clears the document's TrackRevisions.
			if (Document != null && EditingRestriction == EditingRestrictionType.TrackedChanges)
				Document.Settings.TrackRevisions = default(Boolean?);
		}

		internal DocumentProtection Clone()
		{
			// Document is not copied, so the clone is unattached until one is assigned.
			return new DocumentProtection
			{
				LimitFormatting = LimitFormatting,
				EnforceEditingRestriction = EnforceEditingRestriction,
				EditingRestriction = EditingRestriction,
				PasswordData = PasswordData != null ? PasswordData.Clone() : null
			};
		}

		public override String ToString()
		{
			return String.Format(CultureInfo.InvariantCulture, "EnforceEditingRestriction = {0}, EditingRestriction = {1}, LimitFormatting = {2}, HasPassword = {3}",
				EnforceEditingRestriction,
				EditingRestriction,
				LimitFormatting,
				PasswordData != null);
		}

		internal sealed class Password : IEnumerable<KeyValuePair<String, String>>
		{
			private readonly Dictionary<String, String> attributes = new Dictionary<String, String>();

			public Int32 CryptSpinCount
			{
				get
				{
					// A missing or non-numeric value reads as 0, which SetPassword treats as
					// unset.
					if (!Int32.TryParse(this["cryptSpinCount"], NumberStyles.Integer, CultureInfo.InvariantCulture, out Int32 spinCount))
						return 0;

					return spinCount;
				}
				set
				{
					this["cryptSpinCount"] = value.ToString(CultureInfo.InvariantCulture);
				}
			}

			public String Salt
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

			public String Hash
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

			public String this[String name]
			{
				get
				{
					if (!attributes.TryGetValue(name, out String value))
						return null;

					return value;
				}
				set
				{
					// Null or empty values remove the attribute, so the enumeration lists only
					// attributes that have content.
					if (String.IsNullOrEmpty(value))
						attributes.Remove(name);
					else
						attributes[name] = value;
				}
			}

			public IEnumerator<KeyValuePair<String, String>> GetEnumerator()
			{
				return attributes.GetEnumerator();
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			public void SetPassword(String password)
			{
				// Extension and provider attributes are removed before the fixed algorithm
				// attributes are written.
				this["algIdExtSource"] = null;
				this["algIdExt"] = null;
				this["cryptProvider"] = null;
				this["cryptProviderTypeExtSource"] = null;
				this["cryptProviderTypeExt"] = null;

				this["cryptAlgorithmClass"] = "hash";
				this["cryptAlgorithmType"] = "typeAny";
				this["cryptAlgorithmSid"] = "4"; // SHA1 = 4, MD5 = 3, MD4 = 2
				this["cryptProviderType"] = "rsaFull";

				String salt = Salt;
				// An existing salt is kept; a random one is generated only when none is stored.
				if (String.IsNullOrEmpty(salt))
					Salt = salt = DocumentProtectionHelper.GenerateRandomSalt();
				Int32 spinCount = CryptSpinCount;
				// A spin count of zero or less is replaced by 10000 and stored, so the hash and
				// the stored count agree.
				if (spinCount <= 0)
					CryptSpinCount = spinCount = 10000;

				Hash = DocumentProtectionHelper.CalculateHash(password, salt, spinCount);
			}

			public Password Clone()
			{
				Password copy = new Password();
				// The strings go into a new dictionary, so editing the copy does not change the
				// original.
				foreach (KeyValuePair<String, String> attribute in attributes)
					copy.attributes.Add(attribute.Key, attribute.Value);
				return copy;
			}
		}
	}
}
