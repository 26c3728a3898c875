/*
 * Writes a key/value setting into a configuration collection, replacing any entry that already has
 * that key.
 */
using System.Configuration;

namespace Torlavo.ExtensionsBasiques
{
    public static class KeyValueConfigurationCollectionExtensions
    {
        public static void SetEntry(this KeyValueConfigurationCollection settings, string settingName, string newSettingValue)
        {
            settings ??= new KeyValueConfigurationCollection();

            // Removing first leaves the key holding only the new value.
            settings.Remove(settingName);

            settings.Add(settingName, newSettingValue);
        }
    }
}
