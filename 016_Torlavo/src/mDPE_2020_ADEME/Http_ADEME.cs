// The web-service side of the ADEME transmission (token, headers, address, HTTPS calls, JSON reading)
// that CtrlTransmission.cs and Class_Envoie_ADEME.cs call, in the namespaces that CtrlTransmission.cs
// imports. The observatory's address is a setting: the
// variable ADEME_API_URL (e.g. http://127.0.0.1:8790/ for stubs/AdemeObservatoire) replaces the default.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Torlavo.mDPE_2020_ADEME.FonctionsMenagees;
using Torlavo.mDPE_2020_ADEME.Model;

namespace Torlavo.mDPE_2020_ADEME.Model
{
    /// <summary>A call to the ADEME that failed: Reponse holds the body that the service answered, if any.</summary>
    public class ResultatEnvoiException : Exception
    {
        public string Reponse { get; }

        public ResultatEnvoiException(string message, string reponse = null) : base(message)
        {
            Reponse = reponse;
        }
    }
}

namespace Torlavo.mDPE_2020_ADEME.Http.Auth0
{
    /// <summary>Addresses of the ADEME observatory's API, production or development.</summary>
    public static class CDEE
    {
        public static string GetUrlAPI(bool modeDev)
        {
            string reglage = Environment.GetEnvironmentVariable("ADEME_API_URL");
            if (!string.IsNullOrEmpty(reglage))
                return reglage.EndsWith("/") ? reglage : reglage + "/";
            return modeDev ? "https://dev-api.observatoire-dpe.ademe.example/" : "https://api.observatoire-dpe.ademe.example/";
        }
    }

    /// <summary>The identity of a sender to the API: its token (asked with the diagnostician's login) and the software's key.</summary>
    public class Envoi_Api
    {
        private readonly Dictionary<bool, string> jetons = new Dictionary<bool, string>();

        /// <summary>Asks the service for an ID token; throws ResultatEnvoiException when it refuses.</summary>
        public void RecupererToken(bool modeDev, string login, string password)
        {
            ResultatEnvoiException erreur = null;
            string corps = JsonConvert.SerializeObject(new { username = login, password = password });
            string reponse = Fonctions_reseau.RecupererHTTPS_Header(CDEE.GetUrlAPI(modeDev) + "oauth/token", ref erreur, false, corps, "POST", null);
            string jeton = JObject.Parse(reponse).Value<string>("id_token");
            if (string.IsNullOrEmpty(jeton))
                throw new ResultatEnvoiException("Pas d'ID token dans la réponse", reponse);
            jetons[modeDev] = jeton;
        }

        public string getToken(bool modeDev)
        {
            return jetons.TryGetValue(modeDev, out string jeton) ? jeton : "";
        }

        /// <summary>The software's API key, a setting (ADEME_API_KEY): empty when none is given.</summary>
        public string getApiKeyById(bool modeDev)
        {
            return Environment.GetEnvironmentVariable(modeDev ? "ADEME_API_KEY_DEV" : "ADEME_API_KEY") ?? "";
        }
    }
}

namespace Torlavo.mDPE_2020_ADEME.FonctionsMenagees
{
    public static class Fonctions_chaines
    {
        /// <summary>One line of the transmission's log (the "carillon").</summary>
        public static void WriteLineTxtCarillon(string ligne)
        {
            Console.WriteLine(ligne);
        }
    }

    public static class Fonctions_reseau
    {
        /// <summary>
        /// Calls url with the method and headers given, sending donnees (XML or JSON) when not empty, and
        /// returns the body answered. An error answer, or no answer, sets erreur and throws it.
        /// </summary>
        public static string RecupererHTTPS_Header(string url, ref ResultatEnvoiException erreur, bool bNoDateControlCertificatSSL, string donnees, string methode, Dictionary<string, string> entetes)
        {
            try
            {
                HttpWebRequest requete = (HttpWebRequest)WebRequest.Create(url);
                requete.Method = methode;
                if (entetes != null)
                    foreach (KeyValuePair<string, string> entete in entetes)
                        requete.Headers[entete.Key] = entete.Value;
                if (!string.IsNullOrEmpty(donnees))
                {
                    byte[] octets = Encoding.UTF8.GetBytes(donnees);
                    requete.ContentType = donnees.TrimStart().StartsWith("<") ? "application/xml; charset=utf-8" : "application/json; charset=utf-8";
                    using (Stream flux = requete.GetRequestStream())
                        flux.Write(octets, 0, octets.Length);
                }
                using (WebResponse reponse = requete.GetResponse())
                using (StreamReader lecteur = new StreamReader(reponse.GetResponseStream(), Encoding.UTF8))
                    return lecteur.ReadToEnd();
            }
            catch (WebException ex)
            {
                string corps = null;
                if (ex.Response != null)
                    using (StreamReader lecteur = new StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8))
                        corps = lecteur.ReadToEnd();
                erreur = new ResultatEnvoiException(ex.Message, corps);
                throw erreur;
            }
        }
    }

    public static class JsonUtils
    {
        /// <summary>The JSON text of an attribute of the object json (a string keeps its quotes), "" when it is absent.</summary>
        public static object getAttribValue(string json, string attribut)
        {
            JToken valeur = JObject.Parse(json).SelectToken(attribut);
            return valeur == null ? "" : valeur.ToString(Formatting.None);
        }
    }
}

namespace Torlavo.mDPE_2020_ADEME
{
    /// <summary>An answer of the ADEME's API (version 2), and its display.</summary>
    public class C_Transmissions_ADEME_v2
    {
        public string Ressource { get; set; }

        /// <summary>
        /// The answer, a JSON object or a bare "key": value list, as lines "key : value" (the nested
        /// lists one item a line).
        /// </summary>
        public string affichervaleur(ref string value)
        {
            string texte = (value ?? "").Trim();
            if (!texte.StartsWith("{"))
                texte = "{" + texte + "}";
            StringBuilder lignes = new StringBuilder();
            foreach (JToken feuille in JObject.Parse(texte).Descendants())
                if (feuille is JValue jv)
                    lignes.AppendLine(feuille.Path + " : " + jv.Value);
            return lignes.ToString().TrimEnd();
        }
    }
}
