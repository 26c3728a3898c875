/*
 * Settings object whose ContextPerso value maps to the JSON name "Context_perso" through
 * Newtonsoft. Each setting has a paired Has flag, and Licence defaults to "DEMO".
 */
using Newtonsoft.Json;

namespace TalbeVia.Configuration;

public sealed class LiciaSettings
{
    [JsonProperty("Context_perso")]
    public string ContextPerso { get; set; } = string.Empty;

    public bool DisplayLiciA { get; set; }
    public bool HasDisplayLiciA { get; set; }

    public bool AutoSendVoice { get; set; }
    public bool HasAutoSendVoice { get; set; }

    public bool InstantResponse { get; set; }
    public bool HasInstantResponse { get; set; }

    public bool HasContextPerso { get; set; }

    public string Licence { get; set; } = "DEMO";
    public bool HasLicence { get; set; }
}
