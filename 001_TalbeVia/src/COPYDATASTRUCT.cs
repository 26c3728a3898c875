/*
 * Holds a pointer-sized tag, a byte count and a data pointer, in that field order.
 */
using System;

namespace TalbeVia;

internal struct COPYDATASTRUCT
{
    public IntPtr dwData;
    public int cbData;
    public IntPtr lpData;
}
