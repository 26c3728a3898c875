/*
 * Reads a key from an ini file and turns HTTP responses from a remote service into result objects.
 * VerificationCleBatiprix returns the key or the _erreurFichierInexistant text. GetUrlBatiprix and
 * GetChiffrageBatiprix each wait on a request task synchronously with .Result, check the status
 * and deserialize the JSON body, while GetErreurBatiprix turns a failing status into a French
 * message. GetUrlBatiprix puts its result in the shared static _retourSearchPage and returns that
 * object, replacing it on each call.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Threading.Tasks;
using Torlavo.Fonction_Communes;
using MySqlX.XDevAPI;
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_ChiffrageBatiprix
    {
        internal const string _nomFichierbatiprix = "Login.ini";

        internal static C_Reponse_SearchPage _reponseSearchPage = new C_Reponse_SearchPage();

        internal static C_Retour_SearchPage _retourSearchPage = new C_Retour_SearchPage();

        private static string _token = null;

        static readonly HttpClient _client = new HttpClient();

        /// <summary>
        /// Returned in place of a key, so callers detect the missing-key case by comparing with
        /// this exact text.
        /// </summary>
        public const string _erreurFichierInexistant = "erreur fichier inexistant";

        /// <summary>
        /// The key is tested trimmed but returned as read: "   " gives the error text, while " abc
        /// " comes back with its spaces.
        /// </summary>
        public static string VerificationCleBatiprix(string repertoireFichierIni)
        {
            var cleBatiprix = JIni.Lire(
                repertoireFichierIni,
                "@Li-ChiffrageBatiprix");
            // Cherche ident batiprix
            if (cleBatiprix.Trim() == string.Empty)
            {
                return _erreurFichierInexistant;
            }

            EnregistrerCleBatiprix(cleBatiprix);

            return cleBatiprix;
        }

        internal static void EnregistrerCleBatiprix(string cleBatiprix)
        {
        }

        internal async static Task<HttpResponseMessage> GetBatiprixSearchPage(
                        string cleUtilisateurBatiprix = null,
                        string numeroDossier = null,
                        string clientIdMarieAdresseMac = null)
        {
            HttpResponseMessage _response = null;

            return _response;
        }

        internal async static Task<HttpResponseMessage> GetBatiprixExportSelection(
                        string numeroDossier = null)
        {
            HttpResponseMessage _response = null;

            return _response;
        }

        public static C_Retour_SearchPage GetUrlBatiprix(
            string cleUtilisateurBatiprix = null,
            string numeroDossier = null,
            string clientIdMarieAdresseMac = null)
        {
            // A new object replaces the static one on each call, so a reference kept by an earlier
            // caller still holds the old values.
            _retourSearchPage = new C_Retour_SearchPage
            {
                url = string.Empty,
                MessageBatiprix = string.Empty
            };

            HttpResponseMessage responseContent;

            // .Result blocks the calling thread until the task ends; an exception inside the task
            // surfaces wrapped in an AggregateException.
            responseContent = GetBatiprixSearchPage(
                cleUtilisateurBatiprix: cleUtilisateurBatiprix,
                numeroDossier: numeroDossier,
                clientIdMarieAdresseMac: clientIdMarieAdresseMac).Result;

            if (responseContent != null)
            {
                switch (responseContent.IsSuccessStatusCode)
                {
                    case true:
                        var response = responseContent.Content.ReadAsStringAsync();

                        // Only the link of the first entry in data is used; the body must hold at
                        // least one entry.
                        _retourSearchPage.url =
                            JsonConvert.DeserializeObject<C_Reponse_SearchPage>(
                                response.Result).data[0].link;
                        break;
                    case false:
                        _retourSearchPage.url = string.Empty;
                        // Only 401, 402 and 404 produce text; any other failing status leaves an
                        // empty message alongside the empty url.
                        _retourSearchPage.MessageBatiprix =
                            GetErreurBatiprix(responseContent.StatusCode);
                        break;
                }
            }
            else
            {
                // No response gives a null message, unlike the empty string of a failing status,
                // so callers can tell the two apart.
                _retourSearchPage.url = string.Empty;
                _retourSearchPage.MessageBatiprix = null;
            }

            return _retourSearchPage;
        }
        /// <summary>
        /// Returns the deserialized body on success, and a new empty C_Reponse_ExportSelection when
        /// there is no response or the status is failing.
        /// </summary>
        internal static C_Reponse_ExportSelection GetChiffrageBatiprix(
            string numeroDossier = null)
        {
            HttpResponseMessage responseContent;
            C_Reponse_ExportSelection responseContentJson = new C_Reponse_ExportSelection();

            responseContent = GetBatiprixExportSelection(numeroDossier: numeroDossier).Result;

            if (responseContent != null)
            {
                switch (responseContent.IsSuccessStatusCode)
                {
                    case true:
                        var response = responseContent.Content.ReadAsStringAsync();

                        responseContentJson =
                            JsonConvert.DeserializeObject<C_Reponse_ExportSelection>(
                                response.Result);

                        break;
                    case false:
                        break;
                }
            }

            return responseContentJson;
        }

        #region Source des codes erreurs Batiprix : https://api.batiprix-diag.fr/api/externe/documentation
        /// <summary>
        /// Maps three status codes to French messages; any other code gives an empty string.
        /// </summary>
        private static string GetErreurBatiprix(HttpStatusCode statusCode)
        {
            var erreurBatiprix = string.Empty;
            switch (statusCode)
            {
                case HttpStatusCode.Unauthorized:
                    erreurBatiprix = "Session non valide (lors de l’appel de la méthode /setup, un mot de passe ou un email incorrect a été renseigné). Vous pouvez rappeler la méthode pour ouvrir une nouvelle session.";
                    break;
                case HttpStatusCode.PaymentRequired:
                    erreurBatiprix = "Abonnement non valide.";
                    break;
                case HttpStatusCode.NotFound:
                    erreurBatiprix = "Dossier introuvable.";
                    break;
                default:
                    break;
            }
            return erreurBatiprix;
        }
        #endregion

        internal static List<C_Detail_Chiffrage_Batiprix> ConvertionChiffrageBatiprixDPEDetailChiffrage(
            C_Reponse_ExportSelection exportChiffrage)
        {
            List<C_Detail_Chiffrage_Batiprix> chiffrageDetailleFormate = null;

            return chiffrageDetailleFormate;
        }
    }
}
