using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Used by C_DPE2020_Chauffage_details and C_DPE2020_Ecs_Details, which keep each
    /// generator and emitter both as an object and as its stored text (JSON): Json_Save gives the text
    /// of the object, Json_Load fills the object from a text (an empty text leaves it as it is).
    /// Set_… writes an object over a stored text, keeping the entries the object does not hold;
    /// Get_… reads an object from a stored text.
    /// </summary>
    public static class C_DPE2020_Json
    {
        extension(C_DPE2020_Chauffage_details_Generateur g)
        {
            public string Json_Save() => JsonConvert.SerializeObject(g);
            public void Json_Load(string texte) => Charger(texte, g);
        }

        extension(C_DPE2020_Chauffage_details_Emeteur e)
        {
            public string Json_Save() => JsonConvert.SerializeObject(e);
            public void Json_Load(string texte) => Charger(texte, e);
        }

        extension(C_DPE2020_Chauffage_details_Generateur)
        {
            public static string Set_Chauffage_details_Generateur_Class(string texte, C_DPE2020_Chauffage_details_Generateur g)
            {
                JObject stocke = string.IsNullOrEmpty(texte) ? new JObject() : JObject.Parse(texte);
                stocke.Merge(JObject.FromObject(g), new JsonMergeSettings { MergeArrayHandling = MergeArrayHandling.Replace });
                return stocke.ToString(Formatting.None);
            }

            public static C_DPE2020_Chauffage_details_Generateur Get_Chauffage_details_Generateur_Class(string texte)
            {
                return JsonConvert.DeserializeObject<C_DPE2020_Chauffage_details_Generateur>(texte);
            }
        }

        private static void Charger(string texte, object cible)
        {
            if (!string.IsNullOrEmpty(texte))
                JsonConvert.PopulateObject(texte, cible);
        }
    }
}
