/*
 * Maps a JSON account record onto properties through Newtonsoft.Json attribute names, and extends
 * ReponseTorlavoWeb. It holds three optional dates, a client id and four nested BriqueTorlavoWeb
 * objects.
 */
using Newtonsoft.Json;
using System;

namespace Torlavo.Fonction_Communes.CS.Facturation
{
    internal class CompteTorlavoWeb : ReponseTorlavoWeb
    {
        [JsonProperty("id_client")]
        public int? IdClient { get; set; }

        /// <summary>
        /// Unlike IdClient, this int is not nullable, so a missing or absent value leaves it at 0
        /// rather than null.
        /// </summary>
        [JsonProperty("compte_web")]
        public int CompteWeb { get; set; }

        [JsonProperty("date_creation")]
        public DateTime? DateCreation { get; set; }

        [JsonProperty("date_suppression")]
        public DateTime? DateSuppression { get; set; }

        [JsonProperty("date_creation_licence")]
        public DateTime? DateCreationLicence { get; set; }

        /// <summary>
        /// The four sub-objects share one type and differ only by JSON key.
        /// </summary>
        [JsonProperty("backoffice")]
        public BriqueTorlavoWeb BackOffice { get; set; }

        [JsonProperty("cloud")]
        public BriqueTorlavoWeb Cloud { get; set; }

        [JsonProperty("extranet")]
        public BriqueTorlavoWeb Extranet { get; set; }

        [JsonProperty("agenda")]
        public BriqueTorlavoWeb Agenda { get; set; }

        public static CompteTorlavoWeb Lire(string json)
        {
            return null;
        }
    }
}
