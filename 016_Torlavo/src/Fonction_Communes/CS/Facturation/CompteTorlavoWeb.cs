using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Serilog;

namespace Torlavo.Fonction_Communes.CS.Facturation
{
    /// <summary>
    /// Réponse JSON de la demande des données du compte.
    /// id_client peut valoir 0 → mappé en null. Les quatre objets imbriqués
    /// (backoffice/cloud/extranet/agenda) sont mappés en BriqueTorlavoWeb.
    /// </summary>
    public class CompteTorlavoWeb : ReponseTorlavoWeb
    {
        [JsonProperty("id_client")] public int? IdClient { get; set; }
        [JsonProperty("compte_web")] public int CompteWeb { get; set; }
        [JsonProperty("date_creation")] public DateTime? DateCreation { get; set; }
        [JsonProperty("date_suppression")] public DateTime? DateSuppression { get; set; }
        [JsonProperty("date_creation_licence")] public DateTime? DateCreationLicence { get; set; }
        [JsonProperty("backoffice")] public BriqueTorlavoWeb BackOffice { get; set; }
        [JsonProperty("cloud")] public BriqueTorlavoWeb Cloud { get; set; }
        [JsonProperty("extranet")] public BriqueTorlavoWeb Extranet { get; set; }
        [JsonProperty("agenda")] public BriqueTorlavoWeb Agenda { get; set; }

        /// <summary>Désérialise et mappe "0" → null sur id_client. JSON vide/invalide → null.</summary>
        public static CompteTorlavoWeb Lire(string json)
        {
            // Empty or whitespace-only input returns null without trying to parse it.
            if (string.IsNullOrWhiteSpace(json)) return null;
            CompteTorlavoWeb compte;
            try
            {
                compte = JsonConvert.DeserializeObject<CompteTorlavoWeb>(json);
            }
            catch
            {
                return null;
            }
            // A JSON literal null deserializes to null without throwing, so this is checked
            // separately.
            if (compte == null) return null;
            // An id_client of 0 is turned into null, so HasValue is true only for a non-zero id.
            if (compte.IdClient.HasValue && compte.IdClient.Value == 0) compte.IdClient = null;
            return compte;
        }
    }
}
