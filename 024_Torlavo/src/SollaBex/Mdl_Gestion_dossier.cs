using System.Collections.Generic;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Runtime.CompilerServices;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;

namespace SollaBex
{
    /// <summary>
    /// Holds the cloud folder step, which receives a folder link and a transfer reason.
    /// </summary>
    [StandardModule]
    internal sealed class Mdl_Gestion_dossier
    {
        /// <summary>
        /// Hands the dossier to the cloud: posts {"raison_transfert": …} in JSON to the dossier's link,
        /// which names the cloud server, and returns the dossier's state from the cloud's JSON answer
        /// ("etat"); null when the cloud refuses it (an answer other than 2xx, or one with an "erreur").
        /// </summary>
        internal static string Main_Gestion_Dossier_cloud(string _URL_dossier, string raison_transfert)
        {
            using (HttpClient client = new HttpClient())
            {
                client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));
                string corps = JsonConvert.SerializeObject(new Dictionary<string, string> { { "raison_transfert", raison_transfert } });
                HttpResponseMessage reponse = client.PostAsync(_URL_dossier, new StringContent(corps, Encoding.UTF8, "application/json")).Result;
                if (!reponse.IsSuccessStatusCode)
                {
                    return null;
                }
                Dictionary<string, object> dossier = JsonConvert.DeserializeObject<Dictionary<string, object>>(reponse.Content.ReadAsStringAsync().Result);
                if (dossier == null || (dossier.ContainsKey("erreur") && System.Convert.ToString(dossier["erreur"]) != ""))
                {
                    return null;
                }
                return dossier.ContainsKey("etat") ? System.Convert.ToString(dossier["etat"]) : null;
            }
        }
    }
}
