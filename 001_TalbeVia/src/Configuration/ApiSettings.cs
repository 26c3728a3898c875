/*
 * Holds an API base address and key, both empty strings by default.
 */
namespace TalbeVia.Configuration;

public sealed class ApiSettings
{
    public string BaseUrl { get; set; } = string.Empty;
    public string ApiKey { get; set; } = string.Empty;
}
