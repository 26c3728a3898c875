using System;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Threading.Tasks;
using Newtonsoft.Json;

namespace Torlavo.Fonction_Communes.CS.Adresses
{
    /// <summary>
    /// Helper pour gérer les requêtes de BAN (Base Adresse Nationale).
    /// </summary>
    public static class AdresseHelper
    {
        /// <summary>
        /// Recherche une adresse via l'API BAN.
        /// </summary>
        /// <param name="texteRecherche">Texte saisi par l'utilisateur.</param>
        /// <param name="limit">Nombre de résultats.</param>
        /// <returns>Liste de résultats.</returns>
        public static async Task<List<BanModel>> RechercherAdresseBANAsync(string texteRecherche, int limit = 5)
        {
            // Fewer than three non-blank characters returns an empty list without a network call,
            // which keeps each keystroke from sending a request.
            if (string.IsNullOrWhiteSpace(texteRecherche) || texteRecherche.Trim().Length < 3)
                return new List<BanModel>();

            // Escaping keeps spaces, ampersands and accents in the typed text from breaking the
            // query string.
            string urlEncoded = Uri.EscapeDataString(texteRecherche);
            // The setting TORLAVO_BAN_URL, when set, names another server (e.g. http://127.0.0.1:8768/ for
            // stubs/AdresseBAN).
            string serveur = Environment.GetEnvironmentVariable("TORLAVO_BAN_URL") ?? "https://api-adresse.data.gouv.fr/";
            string url = $"{serveur}search/?q={urlEncoded}&type=housenumber&limit={limit}";

            try
            {
                // A new client is created and disposed on every search.
                using (HttpClient client = new HttpClient())
                {
                    // Limits how long a suggestion can wait; a timeout raises an exception that
                    // the catch below turns into an empty list.
                    client.Timeout = TimeSpan.FromSeconds(5);
                    HttpResponseMessage response = await client.GetAsync(url);

                    if (response.IsSuccessStatusCode)
                    {
                        string jsonResult = await response.Content.ReadAsStringAsync();
                        BanApi.BanResponse banResponse = JsonConvert.DeserializeObject<BanApi.BanResponse>(jsonResult);

                        if (banResponse?.features != null)
                        {
                            // Each property is copied with null propagation, so a feature without
                            // properties gives a model whose fields are all null rather than an
                            // exception.
                            return banResponse.features.Select(f => new BanModel
                            {
                                Id = f.properties?.id,
                                Label = f.properties?.label, // Libellé complet pour affichage
                                Name = f.properties?.name, // Juste le numéro + voie
                                PostCode = f.properties?.postcode,
                                City = f.properties?.city
                            }).ToList();
                        }
                    }
                }
            }
            catch (Exception)
            {
                // En cas d'échec (pas de réseau), on retourne une liste vide silencieusement
            }

            // A failed status, an empty body or a missing features array all end here with an
            // empty list, never null.
            return new List<BanModel>();
        }
    }
}
