/*
 * Provides debugger views for raw bytes. DebuggerByteArray exposes a ByteArraySegment as an array
 * of DebuggerByte items, and each item is shown in decimal, hex and octal and as an escaped
 * character. EscapeString applies the same control-character escaping to whole strings and also
 * doubles backslashes.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Text;

namespace RalsaLin.Binary {

    [DebuggerDisplay("{Value,nq}", Type = "Byte")]
    [System.Reflection.Obfuscation]
    internal struct DebuggerByte {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly byte value;

        public DebuggerByte(byte value) {
            this.value = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [System.Reflection.Obfuscation]
        public string Value => String.Format(CultureInfo.InvariantCulture,
            "{0:D3} {0:X2} {1:D3} '{2}'", this.value,
            System.Convert.ToString(this.value, 8).PadLeft(3, '0'), EscapeChar((char)this.value)
        );

        private static string EscapeControlCodePoint(int controlCodePoint) {
            switch (controlCodePoint) {
                case 0x00: // Null
                    return "\\0";
                case 0x07: // Alert
                    return "\\a";
                case 0x08: // Backspace
                    return "\\b";
                case 0x09: // Tab
                    return "\\t";
                case 0x0A: // LineFeed
                    return "\\n";
                case 0x0B: // VerticalTab
                    return "\\v";
                case 0x0C: // FormFeed
                    return "\\f";
                case 0x0D: // CarriageReturn
                    return "\\r";
                default:
                    return "\\u" + controlCodePoint.ToString("x4", CultureInfo.InvariantCulture.NumberFormat);
            }
        }

        private static string EscapeChar(char value) {
            if (!char.IsControl(value)) return value.ToString();
            return EscapeControlCodePoint(value);
        }

        public static string EscapeString(string value) {
            StringBuilder sb = StringBuilderCache.Acquire(16);
            foreach (char c in value) {
                // Backslashes are doubled so the escapes produced here can't be confused with
                // literal text.
                if (c == '\\')
                    sb.Append(@"\\");
                else if (char.IsControl(c))
                    sb.Append(EscapeControlCodePoint(c));
                else
                    sb.Append(c);
            }
            // Returns the builder to the cache that Acquire took it from and yields its text.
            return StringBuilderCache.ReleaseAndToString(sb);
        }
    }

    [DebuggerDisplay("Length = {Length}", Name = "Bytes", Type = "Byte[]")]
    [System.Reflection.Obfuscation]
    internal sealed class DebuggerByteArray {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly ByteArraySegment value;

        internal DebuggerByteArray(ByteArraySegment value) {
            this.value = value;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [System.Reflection.Obfuscation]
        public int Length => this.value.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public DebuggerByte[] Items {
            get {
                DebuggerByte[] debuggerArray = new DebuggerByte[this.value.Count];
                for (int i = 0; i < debuggerArray.Length; i++)
                    debuggerArray[i] = new DebuggerByte(this.value.Array[value.Offset + i]);
                return debuggerArray;
            }
        }
    }
}
