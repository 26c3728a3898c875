/*
 * Maps an enum value to an embedded resource stream: the attributes on the enum's members are
 * collected once per enum type into a dictionary, and a value's resource and entry names are
 * handed to the assembly extension that opens the stream.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RalsaLin.Office;

namespace RalsaLin.Office.Compression
{
    internal static class EnumHelper
    {
        private sealed class EnumManifestResourceInfo<TEnum> where TEnum : struct, System.Enum
        {
            public static readonly EnumManifestResourceInfo<TEnum> Instance = new EnumManifestResourceInfo<TEnum>();

            public readonly IDictionary<TEnum, ManifestResourceInfoAttribute> infos = RalsaLin.Office.EnumHelper.GetCustomAttribute<TEnum, ManifestResourceInfoAttribute>().ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        public static Stream GetManifestResourceStream<TEnum>(this TEnum enumValue) where TEnum : struct, System.Enum
        {
            // Values without the attribute, or mapped to null, yield null rather than throwing.
            if (!EnumManifestResourceInfo<TEnum>.Instance.infos.TryGetValue(enumValue, out ManifestResourceInfoAttribute info) || info == null)
            {
                return null;
            }
            return typeof(TEnum).Assembly.GetManifestResourceStream(info.ResourceName, info.EntryName);
        }
    }
}
