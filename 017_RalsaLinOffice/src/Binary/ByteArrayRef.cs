using System.Diagnostics;
using System.Globalization;
using System.Reflection;

namespace RalsaLin.Office.Binary
{
    /// <summary>
    /// Serves as a reference to a byte array and can be
    /// updated to point to another buffer during reading
    /// of a BIFF record.
    /// </summary>
    [DebuggerDisplay("{DebuggerDisplayValue,nq}")]
    internal sealed class ByteArrayRef
    {
        public ByteArrayRef(byte[] array)
        {
            Array = array;
        }

        /// <summary>
        /// With no argument, the wrapper points at an empty array, never null.
        /// </summary>
        public ByteArrayRef() : this(Empty<byte>.Array)
        {
            
        }

        /// <summary>
        /// A public field that can be set directly to switch the underlying buffer during reading
        /// of a record.
        /// </summary>
        public byte[] Array;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation]
        // ReSharper disable once UnusedMember.Local
        // ReSharper disable once InconsistentNaming
        private string DebuggerDisplayValue
        {
            get { return string.Format(CultureInfo.InvariantCulture, "Array.Length = {0}", Array.Length); }
        }
    }
}
