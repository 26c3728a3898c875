using System;
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes.CS.Facturation
{
    /// <summary>
    /// Représente une brique Torlavo Web telle que retournée par le webservice.
    /// </summary>
    public class BriqueTorlavoWeb
    {
        [JsonProperty("actif")] public int Actif { get; set; }
        [JsonProperty("date_creation")] public DateTime? DateCreation { get; set; }
        [JsonProperty("date_resiliation")] public DateTime? DateResiliation { get; set; }

        /// <summary>
        /// Active only when a creation date exists and is on or before the given date, and Actif is
        /// non-zero with no cancellation date before the given date; a cancellation on that exact
        /// date still counts as active.
        /// </summary>
        public bool EstActive(DateTime maintenant)
        {
            bool afficheAuJourdhui = this.DateCreation != null && this.DateCreation <= maintenant;
            bool pasResilie = this.Actif != 0 && (this.DateResiliation == null || this.DateResiliation >= maintenant);
            return afficheAuJourdhui && pasResilie;
        }
    }
}
