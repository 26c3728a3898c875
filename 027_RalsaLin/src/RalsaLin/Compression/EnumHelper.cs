/*
 * Maps an enum value to an embedded resource through the ManifestResourceInfoAttribute placed on
 * that value. The lookup table for each enum type is built once by a nested generic class and then
 * reused.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;

namespace RalsaLin.Compression
{
 internal static class EnumHelper
 {
  public static Stream GetManifestResourceStream<TEnum>(this TEnum enumValue) where TEnum : struct, Enum
  {
   ManifestResourceInfoAttribute value;
   return
    EnumManifestResourceInfo<TEnum>.Instance.infos.TryGetValue(enumValue, out value) && value != null ?
    typeof(TEnum).Assembly.GetManifestResourceStream(value.ResourceName, value.EntryName) :
    null;
  }

  /// <summary>
  /// A generic static holder, so each TEnum gets its own attribute table, built the first time that
  /// type is used.
  /// </summary>
  private sealed class EnumManifestResourceInfo<TEnum> where TEnum : struct, Enum
  {
   public static readonly EnumManifestResourceInfo<TEnum> Instance = new EnumManifestResourceInfo<TEnum>();

   public readonly IDictionary<TEnum, ManifestResourceInfoAttribute> infos =
    RalsaLin.EnumHelper.GetCustomAttribute<TEnum, ManifestResourceInfoAttribute>()
    .ToDictionary(entry => entry.Key, entry => entry.Value);
  }
 }
}
