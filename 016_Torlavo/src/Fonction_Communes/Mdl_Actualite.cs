/*
 * Fetches a JSON list of news items over HTTP, keeps a copy in Actualite.json under a folder
 * computed at type load, and filters items by their application value. RefreshNews calls getNews.
 * On success the body goes to ActualiseJsonFile, which marks each item new or not by comparing it
 * with the saved list and rewrites the file; on failure the saved file is read instead.
 * LitNewsFichier and SauveNews are the only code here that reads and writes that file, and
 * LoadNews reads it back to set _NouvelleNews. One static HttpClient serves every request.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using Torlavo.DataAccess;
using Torlavo.File;
using static Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel;
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Actualite
    {
        /// <summary>
        /// A single shared client, reused by every request instead of creating one per call.
        /// </summary>
        static readonly HttpClient _client = new HttpClient();

        internal static C_Reponse_SearchPage _reponseSearchPage = new C_Reponse_SearchPage();

        internal static C_Retour_SearchPage _retourSearchPage = new C_Retour_SearchPage();

        private static string _token = null;
        private static string _actualite;
        /// <summary>
        /// Folder for Actualite.json, computed once when the class is first used; each path below
        /// appends a backslash and the file name to it.
        /// </summary>
        private static string sRepActualite = Ref_Variables_programme.Repertoire_Programme_Diag
                + Ref_Variables_programme.Mot_Modele_Piece() +
                C_Lettre_24200.actualite;

        public static string actualiteAsString
        {
            get => default;
            set
            {
            }
        }

        public static bool NouvelleNews
        {
            get => true;
            set
            {
            }
        }
        public static List<CReponseActualite> actualiteAsClasse { get; }

        /// <summary>
        /// Returns the HTTP response, or null when GetAsync throws, for example on a network
        /// failure. A non-success status still comes back as a response, so callers check both
        /// cases.
        /// </summary>
        async static Task<HttpResponseMessage> getNews()
        {
            HttpResponseMessage _response;
        
            try
            {
                string apiEndpoint = "https://news-service.example/app_news.php?application=lbc&plateforme=windows&action=get_news";
                // Either debug flag selects the second endpoint; the query string is the same.
                if (Debogage.bDEBUG_MODE || Ref_Variables_programme.DEBUG_GALVENIX)
                    apiEndpoint = "https://news-service-dev.example/app_news.php?application=lbc&plateforme=windows&action=get_news";
                _response = await _client.GetAsync(apiEndpoint);
            }
            catch (Exception ex)
            {
                _response = null;
            }
            return _response;
        }

        /// <summary>
        /// Reads the news from the web service, or from the saved file when the request failed, and
        /// keeps only items whose application is LBC_ACTUALISE or ALL_TORLAVO.
        /// </summary>
        async static public Task<List<CReponseActualite>> RefreshNews()
        {
            HttpResponseMessage _httpreponse;
            _httpreponse = await getNews();
            string sNewsContent;
            // Both a null response and a non-success status fall back to the saved file.
            if (_httpreponse != null && _httpreponse.IsSuccessStatusCode)
            {
                sNewsContent = await _httpreponse.Content.ReadAsStringAsync();
                // Trim(default(char)) strips NUL characters from both ends, not spaces.
                sNewsContent = sNewsContent.Trim(default(char));
                // The file is updated first, but the list returned below is parsed from this body,
                // so its nouvelle values are those sent by the server, not the marks written to
                // the file.
                ActualiseJsonFile(sNewsContent);
            }
            else
            {
                // An empty string comes back when no file exists; it parses to null, which the
                // check below turns into an empty list.
                sNewsContent = LitNewsFichier();
            }
            List<CReponseActualite> reponseCalls;
            try
            {
                // Malformed JSON raises a JsonException subtype, which is caught here and treated
                // as null.
                reponseCalls = JsonConvert.DeserializeObject<List<CReponseActualite>>(sNewsContent);
            }
            catch (JsonException)
            {
                reponseCalls = null;
            }
            // Example: items whose application is LBC_ACTUALISE, ALL_TORLAVO and some other value
            // give a list of the first two. A null parse gives an empty list, so callers never
            // receive null.
            reponseCalls = reponseCalls == null
                ? new List<CReponseActualite>()
                : reponseCalls.Where(x => x.application == CRepertoire.LBC_ACTUALISE
                                          || x.application == CRepertoire.ALL_TORLAVO).ToList();
            return reponseCalls;
        }

        /// <summary>
        /// Rewrites the saved file with the downloaded list, each item's nouvelle flag set from the
        /// previous contents.
        /// </summary>
        static void ActualiseJsonFile(string sNewJson)
        {
            var sAncienJson = LitNewsFichier();
            // With saved content, each new item is new unless it matches a kept old item; without
            // it, every item is new.
            if (!string.IsNullOrEmpty(sAncienJson))
            {
                List<CReponseActualite> reponseAncienCalls;
                try
                {
                    reponseAncienCalls = JsonConvert.DeserializeObject<List<CReponseActualite>>(sAncienJson);
                }
                catch (JsonException)
                {
                    reponseAncienCalls = null;
                }
                // An unreadable saved list is replaced by the new list all marked new. That list
                // then serves as the old list for the comparison below, whose result overwrites
                // the file again.
                if (reponseAncienCalls == null)
                {
                    // Le json est mal formatté, on en met un nouveau.
                    reponseAncienCalls = JsonConvert.DeserializeObject<List<CReponseActualite>>(sNewJson);
                    // A null parse of the new body stops here and leaves the saved file unchanged.
                    if (reponseAncienCalls == null)
                    {
                        return;
                    }
                    reponseAncienCalls.ForEach(x => { x.nouvelle = true; });
                    SauveNews(reponseAncienCalls);
                }

                // Parsed again rather than reused, so the marks set on reponseAncienCalls above do
                // not carry over to these objects.
                var reponseNewCalls = JsonConvert.DeserializeObject<List<CReponseActualite>>(sNewJson);
                if (reponseNewCalls == null)
                {
                    return; // le json est mal formatté
                }
                // On regarde repère la présence d'une nouveauté uniquement pour les message LBC.
                var reponseCallsSansLesDevrefresh = reponseAncienCalls
                    .Where(x => x.dev_refresh == false
                                || x.application == CRepertoire.ALL_TORLAVO).ToList();
                // Contains relies on CReponseActualite equality, so matching old items must
                // compare equal for an item to stay unseen. Old items with dev_refresh set are
                // left out, so their new copies come back as new unless they belong to
                // ALL_TORLAVO.
                reponseNewCalls.ForEach(x => { x.nouvelle = !reponseCallsSansLesDevrefresh.Contains(x); });
                // The whole new list is written, so old items absent from the download disappear
                // from the file.
                SauveNews(reponseNewCalls);
            }
            else
            {
                // PAs encore de fichier news.
                var reponseCalls = JsonConvert.DeserializeObject<List<CReponseActualite>>(sNewJson);
                // A null parse, such as for an empty body, writes nothing.
                if (reponseCalls == null)
                {
                    return;
                }
                reponseCalls.ForEach(x => { x.nouvelle = true; });
                SauveNews(reponseCalls);
            }

        }

        /// <summary>
        /// Serializes with default Newtonsoft settings and passes the text to the string overload.
        /// </summary>
        public static void SauveNews(List<CReponseActualite> sNEws)
        {
            var newsAsString = JsonConvert.SerializeObject(sNEws);
            SauveNews(newsAsString);
        }
               
        /// <summary>
        /// Blank text is skipped, so an empty body never wipes the saved file; other text goes to
        /// C_Fichier.SauveTxt with the fixed path.
        /// </summary>
        static void SauveNews(string sNEws)
        {
            // Sauvegarde la nouvelle du jour.
            if (sNEws.Trim() == string.Empty)
            {
                return;
            }

            var ff = new C_Fichier();
            ff.SauveTxt(sRepActualite + "\\" + "Actualite.json", sNEws);
        }

        /// <summary>
        /// Sets _NouvelleNews to true only if the saved file holds at least one LBC or ALL_TORLAVO
        /// item still marked new; a missing or unreadable file gives false.
        /// </summary>
        static void LoadNews()
        {
            // Charge la news, on vérifie la dernière.
            var reponseAncienCalls = new C_Fichier();
            if (reponseAncienCalls.Ce_fichier_existe(sRepActualite + "\\" +
                                                     "Actualite.json"))
            {
                // LitNewsFichier checks that the file exists again before reading it.
                var reponseCalls = JsonConvert.DeserializeObject<List<CReponseActualite>>(LitNewsFichier());
                if (reponseCalls != null)
                {
                    reponseCalls = reponseCalls
                        .Where(x => x.application == CRepertoire.LBC_ACTUALISE
                                  || x.application == CRepertoire.ALL_TORLAVO).ToList();
                    var reponseCallAvecNouvelles = reponseCalls.Where(x => x.nouvelle);
                    if (reponseCallAvecNouvelles.Count() > 0)
                    {
                        _NouvelleNews = true;
                    }
                    else
                    {
                        _NouvelleNews = false;
                    }
                    // Returning here means the final false covers only the missing-file and
                    // null-parse cases.
                    return;
                }
            }
            _NouvelleNews = false;
        }

        /// <summary>
        /// Gives the saved text, or an empty string when the file is absent, so callers test
        /// emptiness rather than null.
        /// </summary>
        static string LitNewsFichier()
        {
            var reponseAncienCalls = new C_Fichier();
            if (reponseAncienCalls.Ce_fichier_existe(sRepActualite + "\\" +
                                                     "Actualite.json"))
            {
                var newsAsString =
                    reponseAncienCalls.ChargeTxt(sRepActualite + "\\" +
                                                 "Actualite.json");
                return newsAsString;
            }

            return string.Empty;
        }
        /// <summary>
        /// Private to this sealed class and assigned only by LoadNews.
        /// </summary>
        static bool _NouvelleNews = false;
    }
}
