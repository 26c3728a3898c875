// Written from its callers (PictureData, PrintOptions): the argument check they share.
using System;

namespace RalsaLin.Document
{
    internal static class TorlavoHelper
    {
        public static void AssertNotNull(object value, string name)
        {
            if (value == null)
                throw new ArgumentNullException(name);
        }
    }
}
