/*
 * Holds a process-wide writer for informational output, which defaults to TextWriter.Null, so
 * writes are discarded until another writer is assigned.
 */
using System.Diagnostics.CodeAnalysis;
using System.IO;

namespace RalsaLin
{
    internal static class Info
    {
        [SuppressMessage("変数", "0219:変数は割り当てられていますが、その値は使用されていません", Justification = "Supports a wide range of .NET.")]
        [SuppressMessage("構文", "IDE0060:パブリック メソッドのパラメーターを検証する", Justification = "Supports a wide range of .NET.")]
        [SuppressMessage("設計", "CA1062:パブリック メソッドのパラメーターを検証する", Justification = "Supports a wide range of .NET.")]
        public static TextWriter Out { get; set; } = TextWriter.Null;
    }
}
