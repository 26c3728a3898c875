/*
 * Flags for writing HTML; DisableFormatting is the only flag besides None.
 */
using System;

namespace RalsaLin.Html
{
    [Flags]
    internal enum WriteOptions
    {
        None = 0,
        DisableFormatting = 1
    }
}
