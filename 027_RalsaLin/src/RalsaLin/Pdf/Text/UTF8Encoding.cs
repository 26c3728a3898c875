using System.Text;
using System.Diagnostics;
using RalsaLin.Binary;
#if !NET || WEBINTEROP_BUILD
using System.Runtime.CompilerServices;
#endif

using static System.Math;

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// Specifies a text encoder and a decoder.
    /// </summary>
    internal sealed class UTF8Encoding : PdfSystemEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly UTF8Encoding Instance = new UTF8Encoding();

        private UTF8Encoding() : base(new System.Text.UTF8Encoding(false, false)) { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected sealed override bool IsSingleByte
        {
            get { return false; }
        }

        #region PdfEncoding members

        public override string ToString()
        {
            return "UTF-8 encoding";
        }

        #endregion
    }
}
