/*
 * Nested types mirror the JSON of an address search response so that Newtonsoft.Json can fill a
 * BanResponse, where each feature carries a geometry and a properties block. The search helper
 * reads only id, label, name, postcode and city from each feature's properties.
 */
namespace Torlavo.Fonction_Communes.CS.Adresses
{
    /// <summary>
    /// Classe de base représentant les structures de l'API BAN
    /// </summary>
    internal class BanApi
    {
        public class BanResponse
        {
            /// <summary>
            /// Member names follow the JSON keys directly, since no JsonProperty attributes rename
            /// them.
            /// </summary>
            public string type { get; set; }
            /// <summary>
            /// Left null when the key is absent, and the search helper then returns an empty list.
            /// </summary>
            public Feature[] features { get; set; }
            public string query { get; set; }
        }

        public class Feature
        {
            public string type { get; set; }
            public Geometry geometry { get; set; }
            public Properties properties { get; set; }
        }

        public class Geometry
        {
            public string type { get; set; }
            public float[] coordinates { get; set; }
        }

        public class Properties
        {
            public string label { get; set; }
            /// <summary>
            /// Non-nullable, so a missing key leaves 0.
            /// </summary>
            public float score { get; set; }
            public string housenumber { get; set; }
            public string id { get; set; }
            public string banId { get; set; }
            public string name { get; set; }
            public string postcode { get; set; }
            public string citycode { get; set; }
            public float x { get; set; }
            public float y { get; set; }
            public string city { get; set; }
            public string context { get; set; }
            public string type { get; set; }
            public float importance { get; set; }
            public string street { get; set; }
            public string _type { get; set; }
        }
    }
}
