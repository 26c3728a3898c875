/*
 * Defines the token kinds produced when reading RTF: an empty token, control words, ignorable
 * destinations and control symbols. Each reports its type, an optional key and an optional numeric
 * parameter, and the base class returns null for both the key and the parameter. ToString rebuilds
 * each token's RTF text, which the iterator's unexpected-token error includes.
 */
using System;
using System.Globalization;

namespace RalsaLin.Office.Document.Rtf
{
    internal abstract class RtfToken
    {
        /// <summary>
        /// Gets an empty token.
        /// </summary>
        public static readonly RtfToken NullToken = new RtfNoneToken();

        public abstract RtfTokenType Type { get; }
        public virtual string Key { get { return null; } }
        public virtual int? NumericParameter { get { return null; } }
    }

    /// <summary>
    /// NullToken is one shared instance of this type. It has no key or parameter and prints as an
    /// empty string.
    /// </summary>
    internal sealed class RtfNoneToken : RtfToken
    {
        public override RtfTokenType Type { get { return RtfTokenType.None; } }

        public override string ToString()
        {
            return string.Empty;
        }
    }

    /// <summary>
    /// This is the shared base for control words and ignorable destinations, and its sealed Key and
    /// NumericParameter overrides fix both to the constructor values.
    /// </summary>
    internal abstract class RtfControlWordBaseToken : RtfToken
    {
        private readonly string key;
        private readonly int? numericParameter;

        public RtfControlWordTypes ControlWordType { get; private set; }

        public RtfControlWordBaseToken(RtfControlWordTypes controlWordType, string key, int? numericParameter)
        {
            this.ControlWordType = controlWordType;
            this.key = key;
            this.numericParameter = numericParameter;
        }

        public sealed override string Key { get { return this.key; } }
        public sealed override int? NumericParameter { get { return this.numericParameter; } }
    }

    internal sealed class RtfControlWordToken : RtfControlWordBaseToken
    {
        public RtfControlWordToken(RtfControlWordTypes controlWordType, string key, int? numericParameter) :
            base(controlWordType, key, numericParameter)
        {
        }

        public override RtfTokenType Type { get { return RtfTokenType.ControlWord; } }

        public override string ToString()
        {
            return string.Format(
                CultureInfo.InvariantCulture,
                @"\{0}{1}",
                this.Key,
                this.NumericParameter.HasValue ?
                this.NumericParameter.Value.ToString(CultureInfo.InvariantCulture) :
                string.Empty);
        }
    }

    internal sealed class RtfIgnorableDestinationToken : RtfControlWordBaseToken
    {
        public RtfIgnorableDestinationToken(RtfControlWordTypes controlWordType, string key, int? numericParameter) :
            base(controlWordType, key, numericParameter)
        {
        }

        public override RtfTokenType Type { get { return RtfTokenType.IgnorableDestination; } }

        public override string ToString()
        {
            return string.Format(
                CultureInfo.InvariantCulture,
                @"\*\{0}{1}",
                this.Key,
                this.NumericParameter.HasValue?
                    this.NumericParameter.Value.ToString(CultureInfo.InvariantCulture) :
                    string.Empty);
        }
    }

    /// <summary>
    /// Unlike control words, a control symbol carries no control word type.
    /// </summary>
    internal sealed class RtfControlSymbolToken : RtfToken
    {
        private readonly string key;
        private readonly int? numericParameter;

        public RtfControlSymbolToken(string key, int? numericParameter)
        {
            this.key = key;
            this.numericParameter = numericParameter;
        }

        public override RtfTokenType Type { get { return RtfTokenType.ControlSymbol; } }
        public sealed override string Key { get { return this.key; } }
        public sealed override int? NumericParameter { get { return this.numericParameter; } }

        /// <summary>
        /// Only the numeric parameter is printed, as two lowercase hex digits after the quote, so
        /// 233 gives \'e9. The key is not printed, and without a parameter the result is just the
        /// prefix.
        /// </summary>
        public override string ToString()
        {
            return string.Format(
                CultureInfo.InvariantCulture,
                @"\'{0}",
                this.NumericParameter.HasValue ?
                    this.NumericParameter.Value.ToString("x2", CultureInfo.InvariantCulture) :
                    string.Empty);
        }
    }
}
