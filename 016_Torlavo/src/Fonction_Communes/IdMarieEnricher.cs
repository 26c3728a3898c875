/*
 * Implements the Serilog ILogEventEnricher interface, but Enrich leaves each event unchanged and
 * ResolveIdMarie returns null, so no value is ever attached under PropertyName.
 */
using Serilog.Core;
using Serilog.Events;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Enricher Serilog associé à la propriété id_marie.
    /// </summary>
    public sealed class IdMarieEnricher : ILogEventEnricher
    {
        public const string PropertyName = "id_marie";

        public IdMarieEnricher()
        {
        }

        public void Enrich(LogEvent logEvent, ILogEventPropertyFactory propertyFactory)
        {
        }

        public static string ResolveIdMarie()
        {
            return null;
        }
    }
}
