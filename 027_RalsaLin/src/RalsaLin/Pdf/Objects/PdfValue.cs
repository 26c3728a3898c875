/*
 * Flag enums for value requirement options and for the value types that are allowed.
 */
using System;

namespace RalsaLin.Pdf.Objects {
    [Flags]
    internal enum PdfValueOptions {
        /// <summary>
        /// Optional is zero, so it means that no flag is set.
        /// </summary>
        Optional = 0,
        Required = 1,
        Direct = 2,
        Indirect = 4,
        SetExistingIndirect = 8,
    }

    [Flags]
    internal enum PdfValueTypes {
        Null = 0x1,
        Boolean = 0x2,
        Number = 0x4,
        Name = 0x8,
        String = 0x10,
        Array = 0x20,
        Dictionary = 0x40,
        Stream = 0x80,
        /// <summary>
        /// This is every type bit except Null: 0x02 + 0x04 + … + 0x80 = 0xFE.
        /// </summary>
        Various = 0xFE,
        NullOrVarious = 0xFF,
    }
}
