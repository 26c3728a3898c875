using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes.CS.Facturation
{
    /// <summary>
    /// Classe de base pour toutes les réponses des webservices Torlavo Web facturation.
    /// </summary>
    public abstract class ReponseTorlavoWeb
    {
        [JsonProperty("erreur")]
        public string Erreur { get; set; }
        
        /// <summary>
        /// Returns null for empty input and for any reply whose erreur field is non-empty, so
        /// callers cannot tell a failure from no reply.
        /// </summary>
        protected static T Lire<T>(string json) where T : ReponseTorlavoWeb
        {
            if (string.IsNullOrWhiteSpace(json))
                return null;

            // Deserializing the literal "null" yields null, which is returned as it is.
            T reponse = JsonConvert.DeserializeObject<T>(json);
            if (reponse == null || reponse.Erreur != null && reponse.Erreur.Length > 0)
                return null;

            return reponse;
        }
    }

    /// <summary>
    /// Réponse de validation/facturation V4.
    /// </summary>
    public class ValidationFacturationV4 : ReponseTorlavoWeb
    {
        [JsonProperty("info")] public int Info { get; set; }
        [JsonProperty("rappel")] public int Rappel { get; set; }
        
        /// <summary>
        /// Only bit 0 of Info is read; the other bits are ignored here.
        /// </summary>
        public bool NonConformiteReconnue => (Info & 1) != 0;

        public static ValidationFacturationV4 Lire(string json)
        {
            return Lire<ValidationFacturationV4>(json);
        }
    }
}
