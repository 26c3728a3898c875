/*
 * A token carrying a type, a control-word type, a key and an optional numeric parameter, plus a
 * shared NullToken built with RtfTokenType.None. The constructors chain from one to four
 * arguments, filling in RtfControlWordTypes.None and null for the missing ones. The four-argument
 * constructor stores nothing, so Type, ControlWordType and Key return their defaults and
 * NumericParameter stays null whatever was passed.
 */
namespace RalsaLin.Office.Document.Rtf
{
    using System;

    internal sealed class RtfToken
    {
        #region Static Fields

        /// <summary>
        /// Created once, when the class is first used, through the one-argument constructor with a
        /// null key.
        /// </summary>
        public static readonly RtfToken NullToken = new RtfToken(RtfTokenType.None);

        #endregion

        #region Fields

        private RtfTokenType tokenType;
        private RtfControlWordTypes controlWordType;
        private string key;
        private int? numericParameter;

        #endregion

        #region Constructs

        public RtfToken(RtfTokenType type)
            : this(type, null)
        {
        }

        public RtfToken(RtfTokenType type, string key)
            : this(type, RtfControlWordTypes.None, key, null)
        {
        }

        public RtfToken(RtfTokenType type, RtfControlWordTypes controlWordType, string key, int? numericParameter)
        {
        }

        #endregion

        #region Properties

        public RtfTokenType Type
        {
            get { return default(RtfTokenType); }
            // The private setters discard their values, so these getters cannot return anything
            // but their defaults.
            private set { }
        }

        public RtfControlWordTypes ControlWordType
        {
            get { return default(RtfControlWordTypes); }
            private set { }
        }

        public string Key
        {
            get { return null; }
            private set { }
        }

        /// <summary>
        /// As an auto-property it would keep an assigned value, but nothing sets it, so it reads
        /// null.
        /// </summary>
        public int? NumericParameter { get; private set; }

        #endregion

        #region Methods

        /// <summary>
        /// Returns null, so string concatenation or interpolation of a token contributes an empty
        /// string.
        /// </summary>
        public override string ToString()
        {
            return null;
        }

        #endregion
    }
}
