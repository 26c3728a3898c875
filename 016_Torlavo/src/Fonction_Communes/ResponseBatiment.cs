/*
 * Holds one page of building results from JSON: paging details, the Batiment entries on this page
 * and a total element count.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

namespace Torlavo.Fonction_Communes
{
    public class ResponseBatiment
    {
        [JsonProperty(PropertyName = "paginationInfo")]
        public PaginationInfo PaginationInfo { get; set; }
        [JsonProperty(PropertyName = "elements")]
        public List<Batiment> Elements { get; set; }
        [JsonProperty(PropertyName = "nbTotalElements")]
        public int NbTotalElements { get; set; }
    }
}
