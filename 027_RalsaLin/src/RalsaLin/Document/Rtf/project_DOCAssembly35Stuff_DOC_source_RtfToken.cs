/*
 * Defines the RTF token kinds: a shared none token, control words, ignorable destinations, control
 * symbols, text and binary data. Each token reports its kind through Type. Key and
 * NumericParameter give a uniform way to match tokens: the base returns null for both, text tokens
 * return their text as Key, and binary data keeps the null defaults. ToString renders tokens back
 * to RTF-like syntax, and the iterator's unexpected-token message uses that rendering.
 */
using System;
using System.Globalization;

namespace RalsaLin.Document.Rtf
{
    internal abstract class RtfToken
    {
        /// <summary>
        /// Single shared instance of type None that renders as an empty string.
        /// </summary>
        public static readonly RtfToken NullToken = new RtfNoneToken();

        public abstract RtfTokenType Type { get; }

        public virtual string Key { get { return null; } }
        public virtual int? NumericParameter { get { return null; } }
    }

    internal sealed class RtfNoneToken : RtfToken
    {
        public override RtfTokenType Type
        {
            get { return RtfTokenType.None; }
        }

        public override string ToString()
        {
            return string.Empty;
        }
    }

    internal abstract class RtfControlWordBaseToken : RtfToken
    {
        private readonly string key;
        private readonly int? numericParameter;

        /// <summary>
        /// Classification supplied at construction and read by the control-word type checks.
        /// </summary>
        public RtfControlWordTypes ControlWordType { get; private set; }

        public RtfControlWordBaseToken(RtfControlWordTypes controlWordType, string key, int? numericParameter)
        {
            ControlWordType = controlWordType;
            this.key = key;
            this.numericParameter = numericParameter;
        }

        public sealed override string Key
        {
            get { return key; }
        }

        public sealed override int? NumericParameter
        {
            get { return numericParameter; }
        }
    }

    internal sealed class RtfControlWordToken : RtfControlWordBaseToken
    {
        public RtfControlWordToken(RtfControlWordTypes controlWordType, string key, int? numericParameter)
            : base(controlWordType, key, numericParameter)
        { }

        public override RtfTokenType Type
        {
            get { return RtfTokenType.ControlWord; }
        }

        /// <summary>
        /// Example: key par with no parameter renders as \par, and key fs with 24 renders as \fs24.
        /// </summary>
        public override string ToString()
        {
            return string.Format(CultureInfo.InvariantCulture, "\\{0}{1}", Key,
                NumericParameter.HasValue ? NumericParameter.Value.ToString(CultureInfo.InvariantCulture) : string.Empty);
        }
    }

    internal sealed class RtfIgnorableDestinationToken : RtfControlWordBaseToken
    {
        public RtfIgnorableDestinationToken(RtfControlWordTypes controlWordType, string key, int? numericParameter)
            : base(controlWordType, key, numericParameter)
        { }

        public override RtfTokenType Type
        {
            get { return RtfTokenType.IgnorableDestination; }
        }

        public override string ToString()
        {
            // Same as a control word but prefixed with the ignorable-destination marker, such as
            // \*\pn.
            return string.Format(CultureInfo.InvariantCulture, "\\*\\{0}{1}", Key,
                NumericParameter.HasValue ? NumericParameter.Value.ToString(CultureInfo.InvariantCulture) : string.Empty);
        }
    }

    internal sealed class RtfControlSymbolToken : RtfToken
    {
        private readonly string key;
        private readonly int? numericParameter;

        public RtfControlSymbolToken(string key, int? numericParameter)
        {
            this.key = key;
            this.numericParameter = numericParameter;
        }

        public override RtfTokenType Type
        {
            get { return RtfTokenType.ControlSymbol; }
        }

        public sealed override string Key
        {
            get { return key; }
        }

        public sealed override int? NumericParameter
        {
            get { return numericParameter; }
        }

        public override string ToString()
        {
            // Renders only the numeric parameter as two lowercase hex digits, for example 233 as
            // \'e9. The key is not printed, and a missing parameter leaves just the prefix.
            return string.Format(CultureInfo.InvariantCulture, "\\'{0}",
                NumericParameter.HasValue ? NumericParameter.Value.ToString("x2", CultureInfo.InvariantCulture) : string.Empty);
        }
    }

    internal sealed class RtfTextToken : RtfToken
    {
        public string Value { get; private set; }

        public RtfTextToken(string value)
        {
            Value = value;
        }

        public override RtfTokenType Type
        {
            get { return RtfTokenType.Text; }
        }

        /// <summary>
        /// Returning the text as Key lets key-based checks also test text tokens, which SkipSpace
        /// relies on.
        /// </summary>
        public sealed override string Key
        {
            get { return Value; }
        }

        public override string ToString()
        {
            return Value;
        }
    }

    internal sealed class RtfBinaryDataToken : RtfToken
    {
        public byte[] Value { get; private set; }
        public RtfBinaryDataToken(byte[] value)
        {
            Value = value;
        }
        public override RtfTokenType Type
        {
            get { return RtfTokenType.BinaryData; }
        }
        public override string ToString()
        {
            // Binary payloads render as an empty string, and Key stays null.
            return string.Empty;
        }
    }
}
