/*
 * Flags on a package part type; InternalOnly and Unique can combine, giving 3.
 */
using System;

namespace RalsaLin.OpenXml.IO.Packaging
{
    [Flags]
    internal enum PackagePartTypeAttributes
    {
        None = 0,
        InternalOnly = 1,
        Unique = 2
    }
}
