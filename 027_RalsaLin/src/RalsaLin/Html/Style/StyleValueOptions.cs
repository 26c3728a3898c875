/*
 * Flags on a style value; Important and Default can be combined, giving 3, and None is zero.
 */
using System;

namespace RalsaLin.Html.Style
{
    [Flags]
    internal enum StyleValueOptions
    {
        None = 0,
        Important = 1,
        Default = 2
    }
}
