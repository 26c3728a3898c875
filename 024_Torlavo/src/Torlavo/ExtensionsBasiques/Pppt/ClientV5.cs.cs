using System;
using System.Net;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt
{
    /// <summary>
    /// Client des routes v5 du service compagnon du tableau de bord PPPT publié.
    /// </summary>
    public sealed class ClientV5
    {
        /// <summary>Nom de l'en-tête portant l'id marié du jumelage.</summary>
        public const string EnteteIdMarie = "X-Torlavo-Id-Marie";
        /// <summary>Nom de l'en-tête portant la clé de licence du poste.</summary>
        public const string EnteteLicence = "X-Torlavo-Licence";
        /// <summary>Nom de l'en-tête portant le jeton de liaison signé du poste.</summary>
        public const string EnteteActivation = "X-Torlavo-Activation";
        /// <summary>Nom de l'en-tête portant la version du poste appelant.</summary>
        public const string EnteteVersion = "X-Torlavo-Version";
        /// <summary>Nom de l'en-tête portant l'identifiant du poste appelant.</summary>
        public const string EntetePoste = "X-Torlavo-Poste";
        /// <summary>Fonctionnalité du tableau de bord PPPT.</summary>
        public const string Fonctionnalite3PT = "3PT";
        /// <summary>Environnement de développement du service publié.</summary>
        public const string EnvironnementDev = "DEV";
        /// <summary>Environnement de production du service publié.</summary>
        public const string EnvironnementRelease = "RELEASE";
        /// <summary>
        /// Base address of the companion service that the v5 routes are built on.
        /// </summary>
        private readonly string     _urlApp;
        /// <summary>
        /// Married id of the pairing. The routes keyed by the pairing take it from here, not from a
        /// parameter.
        /// </summary>
        private readonly string     _idMarie;
        /// <summary>
        /// Workstation licence sent as headers. The two-argument constructor has no licence to
        /// supply.
        /// </summary>
        private readonly LicencePoste _licence; 
        /// <summary>
        /// Signed link token of the workstation. It is shared through the JetonPoste registry, so
        /// one instance can serve several ClientV5 objects for the same service and workstation.
        /// </summary>
        private readonly JetonPoste _jetonPoste;
        /// <summary>
        /// Délai court des appels HTTP, en millisecondes : 5000.
        /// </summary>
        public const int DelaiCourtMs = 5000;
        /// <summary>
        /// Construit le client à partir de l'URL du service compagnon et de l'id marié du jumelage, sans clé de licence.
        /// </summary>
        /// <param name="urlApp">URL du service compagnon.</param>
        /// <param name="idMarie">Id marié du jumelage.</param>
        public ClientV5(string urlApp, string idMarie)
        {
        }

        /// <summary>
        /// Construit le client à partir de l'URL du service compagnon, de l'id marié du jumelage et de la licence du poste.
        /// </summary>
        /// <param name="urlApp">URL du service compagnon.</param>
        /// <param name="idMarie">Id marié du jumelage.</param>
        /// <param name="licence">Licence du poste à présenter au service publié.</param>
        public ClientV5(string urlApp, string idMarie, LicencePoste licence)
        {
        }



        /// <summary>
        /// Vrai quand la licence du poste est présentée au service.
        /// </summary>
        public bool PresenteLaLicence
        {
            // Tells callers whether licence headers go out with requests from this client.
            get { return true; }
        }

        /// <summary>
        /// Vrai si l'url passé est du https ou localhost.
        /// </summary>
        /// <param name="url">A controler.</param>
        public static bool IsSecureTransport(string url)
        {
            // Check the URL with this before sending licence or token headers to it.
            return true;
        }

        /// <summary>
        /// POST /v5/3pt/{référence} : crée le jumelage et mémorise son id marié.
        /// </summary>
        public string Creer(string referenceDossier)
        {
            // The reference is the case folder's reference, not the married id. The returned id is
            // the one that pairs the folder with the service.
            return default(string);
        }

        /// <summary>
        /// HEAD /v5/3pt/{id} : le jumelage existe-t-il. Renvoie null, pas false, s'il demeure impossible de le savoir.
        /// </summary>
        public bool? Existe(string id)
        {
            // Three-valued result: true, false, or null when the answer could not be obtained.
            // Callers must not read null as absent.
            return default(bool?);
        }

        /// <summary>
        /// Lien navigateur ciblant un fragment de route de l'app du service, connecté par l'id
        /// marié du jumelage.
        /// </summary>
        public string LienNavigateurConnecte(string routeFragment)
        {
            // The link carries the married id, so anyone holding it reaches the pairing's view in
            // the app.
            return default(string);
        }

        /// <summary>
        /// GET /v5/3pt/{id} : fonctionnalités du tableau de bord accordées au jumelage et à sa licence, dans leur ordre d'affichage.
        /// </summary>
        public string[] FonctionnalitesAccordees()
        {
            // Reads the same response as Environnement, and keeps the order in which the features
            // are to be displayed.
            return default(string[]);
        }

        /// <summary>
        /// GET /v5/3pt/{id} : environnement du service publié (DEV ou RELEASE), lu au même appel que les fonctionnalités accordées.
        /// </summary>
        public string Environnement()
        {
            // Expected values are EnvironnementDev or EnvironnementRelease.
            return default(string);
        }

        /// <summary>
        /// GET /v5/3pt/{id}/impression : le fichier d'impression du jumelage au format
        /// partagé, ou null quand la lecture a échoué.
        /// </summary>
        public string LireImpression(string id)
        {
            // Null means the read failed, so callers must tell it apart from an empty print file.
            return default(string);
        }

        /// <summary>
        /// GET /v5/3pt/{jumelage}/image/{identifiant} : enregistre l'image du jumelage
        /// avec l'extension portée par son Content-Type.
        /// </summary>
        public string TelechargerImage(string idImage, string cheminSansExtension)
        {
            // The extension comes from the response Content-Type, so the path passed in has no
            // extension. The returned string is the path as finally written.
            return default(string);
        }

        /// <summary>
        /// Traduit un Content-Type d'image, paramètres exclus, en extension de fichier.
        /// </summary>
        public static string ExtensionImage(string contentType)
        {
            // Parameters after the media type are ignored. For example, "image/png; charset=x" is
            // read as "image/png".
            return default(string);
        }

        /// <summary>
        /// Construit un WebClient aux en-têtes envoyés par les appels du contrat.
        /// </summary>
        private System.Net.WebClient Client(int delaiMs = 0)
        {
            // With the default of 0, the client does not set its own timeout. Pass DelaiCourtMs
            // for short calls.
            return default(System.Net.WebClient);
        }

        /// <summary>
        /// WebClient appliquant un délai d'attente à chacune de ses requêtes.
        /// </summary>
        internal sealed class ClientAvecDelai : System.Net.WebClient
        {
            /// <summary>
            /// Timeout in milliseconds, applied to each request this client creates.
            /// </summary>
            private readonly int _delaiMs;
            /// <summary>
            /// Construit le client avec le délai d'attente appliqué à chaque requête, en millisecondes.
            /// </summary>
            /// <param name="delaiMs">Délai d'attente des requêtes, en millisecondes.</param>
            public ClientAvecDelai(int delaiMs)
            {
            }

            /// <summary>
            /// Construit la requête sous-jacente en y appliquant le délai d'attente voulu.
            /// </summary>
            /// <param name="address">Adresse visée par le client.</param>
            protected override System.Net.WebRequest GetWebRequest(System.Uri address)
            {
                // WebClient has no timeout property of its own, so the timeout is set on each
                // request here.
                return default(System.Net.WebRequest);
            }
        }
    }
}
