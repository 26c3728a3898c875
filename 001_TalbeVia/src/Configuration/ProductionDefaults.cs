/*
 * Builds configuration entries for Api:BaseUrl and Api:ApiKey from the running assembly's metadata
 * attributes. A key's value stays null when its attribute is absent, so callers always get both
 * keys.
 */
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace TalbeVia.Configuration;

internal static class ProductionDefaults
{
    private const string BaseUrlKey = "TalbeVia.Production.BaseUrl";
    private const string ApiKeyKey = "TalbeVia.Production.ApiKey";

    public static IReadOnlyDictionary<string, string?> ToConfigurationDictionary()
    {
        // ToDictionary throws if two metadata attributes share a key, so each key must be declared
        // once.
        var metadata = Assembly.GetExecutingAssembly()
            .GetCustomAttributes<AssemblyMetadataAttribute>()
            .ToDictionary(a => a.Key, a => a.Value);

        return new Dictionary<string, string?>
        {
            ["Api:BaseUrl"] = metadata.TryGetValue(BaseUrlKey, out var baseUrl) ? baseUrl : null,
            ["Api:ApiKey"] = metadata.TryGetValue(ApiKeyKey, out var apiKey) ? apiKey : null
        };
    }
}
