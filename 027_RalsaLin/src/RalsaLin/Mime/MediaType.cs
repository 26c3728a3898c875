namespace RalsaLin.Mime
{
    #region Using Directives

    using System;

    #endregion

    /// <summary>
    /// A top-level type and subtype, stored in lower case. default(MediaType) has null fields and
    /// reads as "text/plain".
    /// </summary>
    internal struct MediaType
    {
        #region Members

        private string topLevelType;
        private string subType;

        #endregion

        #region Constructors

        public MediaType(string value)
        {
            if (string.IsNullOrEmpty(value))
            {
                throw new ArgumentException("Value cannot be null or empty.", "value");
            }

            // The value needs exactly one '/'. "text" and "a/b/c" both throw.
            string[] type = value.Split('/');
            if (type.Length != 2)
            {
                throw new ArgumentException("Input string is in invalid format.", "value");
            }
            this.topLevelType = this.subType = null;
            this.Initialize(type[0], type[1]);
        }

        public MediaType(string topLevelType, string subtype)
        {
            this.topLevelType = this.subType = null;
            this.Initialize(topLevelType, subtype);
        }

        #endregion

        private void Initialize(string top, string sub)
        {
            if (string.IsNullOrEmpty(top))
            {
                throw new ArgumentNullException("top");
            }

            if (string.IsNullOrEmpty(sub))
            {
                throw new ArgumentNullException("sub");
            }

            // Lower-casing here keeps ToString, equality and the hash code consistent for any
            // input casing.
            this.topLevelType = top.ToLowerInvariant();
            this.subType = sub.ToLowerInvariant();
        }

        #region Properties Implementation

        /// <summary>
        /// Gets media type top level type.
        /// </summary>
        public string TopLevelType
        {
            get
            {
                // This is only reached for default(MediaType). Since this is a struct, the fill-in
                // applies only to the copy being read.
                if (this.topLevelType == null)
                {
                    this.topLevelType = "text";
                }

                return this.topLevelType;
            }
        }

        public string Subtype
        {
            get
            {
                if (this.subType == null)
                {
                    this.subType = "plain";
                }

                return this.subType;
            }
        }

        #endregion

        /// <summary>
        /// Serves as the default hash function. 
        /// </summary>
        /// <returns>A 32-bit signed integer that is the hash code for this instance.</returns>
        public override int GetHashCode()
        {
            // Both parts are already lower case, so values that compare equal case-insensitively
            // hash alike.
            return this.TopLevelType.GetHashCode() ^ this.Subtype.GetHashCode();
        }

        /// <summary>
        /// Gets MIME type as string.
        /// </summary>
        /// <returns>MIME type as string.</returns>
        public override string ToString()
        {
            return this.TopLevelType + "/" + this.Subtype;
        }

        #region Override Object.Equal

        /// <summary>
        /// Determines whether the specified <see cref="RalsaLin.Mime.MediaType"/> media type is equal to this instance.
        /// </summary>
        /// <param name="obj">The media type to compare with this instance.</param>
        /// <returns><b>true</b> if the specified <see cref="RalsaLin.Mime.MediaType"/> is equal to this instance; otherwise, <b>false</b>.</returns>
        public override bool Equals(object obj)
        {
            // Compares by the "top/sub" text, not by instance.
            return obj != null && obj is MediaType && (MediaType)obj == this;
        }

        #endregion

        #region Override casting
        public static implicit operator string(MediaType value)
        {
            return value.ToString();
        }

        /// <summary>
        /// This throws on null, empty or malformed strings. The static fields in MediaTypes
        /// therefore depend on well-formed literals.
        /// </summary>
        public static implicit operator MediaType(string value)
        {
            return new MediaType(value);
        }
        #endregion

        #region Override == and != operator

        public static bool operator ==(MediaType item1, MediaType item2)
        {
            return string.Equals(item1.ToString(), item2.ToString(), StringComparison.OrdinalIgnoreCase);
        }

        public static bool operator !=(MediaType item1, MediaType item2)
        {
            return !string.Equals(item1.ToString(), item2.ToString(), StringComparison.OrdinalIgnoreCase);
        }

        #endregion
    }
}
