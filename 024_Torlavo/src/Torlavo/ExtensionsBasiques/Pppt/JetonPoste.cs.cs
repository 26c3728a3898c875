using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt
{
    /// <summary>
    /// Le jeton de liaison signé du poste, dont le cycle de vie est propre au
    /// poste et non au jumelage : un même jeton est partagé par les jumelages
    /// d'un même service et d'un même poste.
    /// </summary>
    internal sealed class JetonPoste
    {
        #region Constantes et registre

        /// <summary>Délai d'attente du jeton : 5000 ms.</summary>
        public const int DelaiMs = 5000;

        /// <summary>
        /// Renew the token this long before it expires, so that a request does not arrive with a
        /// token that runs out on the way.
        /// </summary>
        private static readonly TimeSpan MargeExpiration  = TimeSpan.FromMinutes(1);
        /// <summary>
        /// After a failed request, wait this long before asking again, to avoid calling the service
        /// on every access.
        /// </summary>
        private static readonly TimeSpan PauseApresEchec  = TimeSpan.FromMinutes(1);
        /// <summary>
        /// The /v5/admin announcement is reused for 15 minutes before it is read again.
        /// </summary>
        private static readonly TimeSpan DureeAnnonce     = TimeSpan.FromMinutes(15);

        // Registre des jetons par couple service-poste, partagé par les clients ClientV5.
        private static readonly object                       s_verrouRegistre   = new object();
        /// <summary>
        /// Registry keyed by the service and workstation pair, compared ordinally. Always read or
        /// change it under s_verrouRegistre.
        /// </summary>
        private static readonly Dictionary<string, JetonPoste> s_parPosteEtCloud =
            new Dictionary<string, JetonPoste>(StringComparer.Ordinal);

        #endregion

        #region Champs et constructeurs

        /// <summary>
        /// Lock for this token's own state, separate from the registry lock.
        /// </summary>
        private readonly object      _verrou;
        private readonly string      _urlApp;
        private readonly LicencePoste _licence;
        /// <summary>
        /// Clock passed in so that expiry and pause windows can be tested with a fixed time.
        /// </summary>
        private readonly Func<DateTime> _horloge;

        // Annonce /v5/admin mémorisée pour sa durée de validité.
        private string   _urlJeton;
        /// <summary>
        /// Client id read from the announcement and valid until _annonceValableJusqua.
        /// </summary>
        private string   _clientId;
        private DateTime _annonceValableJusqua;

        /// <summary>
        /// Current token and the time it is valid until.
        /// </summary>
        private string   _jeton;
        private DateTime _jetonValableJusqua;
        /// <summary>
        /// No new request is made before this time after a failure. See PauseApresEchec.
        /// </summary>
        private DateTime _pauseJusqua;

        /// <summary>
        /// Internal so that tests can pass their own clock. Normal callers go through Pour, so the
        /// token stays shared.
        /// </summary>
        internal JetonPoste(string urlApp, LicencePoste licence, Func<DateTime> horloge)
        {
        }

        #endregion

        #region Obtention et mémoire

        /// <summary>
        /// Le jeton du poste pour ce service publié : celui du registre pour le
        /// couple service-poste, partagé avec tous les jumelages de cette licence.
        /// </summary>
        public static JetonPoste Pour(string urlApp, LicencePoste licence)
        {
            // Returns the instance already held for the same service and workstation, so the token
            // is obtained once and shared.
            return default(JetonPoste);
        }

        /// <summary>
        /// Le jeton à présenter, frais ou renouvelé au besoin ; null quand il
        /// ne peut être obtenu.
        /// </summary>
        public string Obtenir()
        {
            // Null covers both a failure and a pause after a failure. Callers then send no token.
            return default(string);
        }

        /// <summary>
        /// Lit l'annonce /v5/admin.
        /// </summary>
        private bool LireAnnonce(DateTime maintenant)
        {
            // A false result means the announcement could not be read, and no token is requested.
            return true;
        }

        /// <summary>
        /// Requests a new token from the announced address, using the current time to set its
        /// validity.
        /// </summary>
        private string Demander(DateTime maintenant)
        {
            return default(string);
        }

        /// <summary>
        /// Form fields sent with the token request, built from the workstation licence.
        /// </summary>
        private NameValueCollection Formulaire()
        {
            return default(NameValueCollection);
        }

        #endregion

        #region Données et constantes

        /// <summary>
        /// Reads a named field of a JSON object as text.
        /// </summary>
        private static string Texte(JToken objet, string nom)
        {
            return default(string);
        }

        #endregion
    }
}
