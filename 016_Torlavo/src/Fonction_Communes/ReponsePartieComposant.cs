/*
 * Carries one component-part entry read from JSON. Each JsonProperty maps a camelCase key onto the
 * matching PascalCase property when Newtonsoft deserializes or serializes the object.
 */
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes
{
    public class ReponsePartieComposant
    {
        [JsonProperty(PropertyName = "id")]
        public int Id { get; set; }
        [JsonProperty(PropertyName = "nomTypeComposant")]
        public string NomTypeComposant { get; set; }
        [JsonProperty(PropertyName = "nomComposant")]
        public string NomComposant { get; set; }
        [JsonProperty(PropertyName = "nomPartieComposant")]
        public string NomPartieComposant { get; set; }
        [JsonProperty(PropertyName = "code")]
        public string Code { get; set; }
        [JsonProperty(PropertyName = "liste")]
        public string Liste { get; set; }
    }
}
