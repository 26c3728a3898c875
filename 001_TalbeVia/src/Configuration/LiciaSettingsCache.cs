using System;
using System.IO;
using Newtonsoft.Json;

namespace TalbeVia.Configuration;

/// <summary>
/// Keeps the last settings received from the main program in settings.json beside the consent
/// file, so a new start applies them before any message arrives. Load gives null when there is no
/// readable file.
/// </summary>
public sealed class LiciaSettingsCache
{
    private static readonly string FilePath = Path.Combine(
        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "NorroRio", "settings.json");

    public LiciaSettings? Load()
    {
        try
        {
            return File.Exists(FilePath) ? JsonConvert.DeserializeObject<LiciaSettings>(File.ReadAllText(FilePath)) : null;
        }
        catch
        {
            return null;
        }
    }

    public void Save(LiciaSettings settings)
    {
        try
        {
            Directory.CreateDirectory(Path.GetDirectoryName(FilePath)!);
            File.WriteAllText(FilePath, JsonConvert.SerializeObject(settings));
        }
        catch
        {
            // A cache that cannot be written only costs the next start its settings.
        }
    }
}
