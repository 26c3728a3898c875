// The argument check that PictureData and PrintOptions share.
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
