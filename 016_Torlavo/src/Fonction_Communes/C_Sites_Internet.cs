/*
 * Gathers the web links the program opens: fixed links returned by static properties, and helper
 * methods that build query strings by concatenating caller-supplied coordinates or address parts
 * onto a base link. Every member is static, so there is no instance state. The one mutable value
 * is the gestion DPE link, which starts with a built-in default and is replaced when Initialiser
 * reads the configuration file. Code that wants the file-provided link must call Initialiser
 * before reading General_Lien_site_gestion_dpe.
 */
using System;
using System.IO;

namespace Torlavo.Fonction_Communes
{
    public class C_Sites_Internet
    {
        #region Site Editeur
        /// <summary>
        /// This property and the next return the same link, so either name gives the same result.
        /// </summary>
        public static String General_Lien_site_telechargement { get { return "https://www.vendor-portal.example/download/"; } }
        public static String General_Lien_site_download { get { return "https://www.vendor-portal.example/download/"; } }
        public static String General_Lien_site_gestion_torlavo_new { get { return "https://www.vendor-portal.example/download/gestion_torlavo_new.php"; } }
        public static String General_Lien_site_internet_zone_echange{ get{ return "https://www.vendor-portal.example/zone_echange/index_produit.php";} }

        /// <summary>
        /// The software type is appended unencoded as the value of _type_logiciel, and a null
        /// argument yields an empty value.
        /// </summary>
        public static String General_Lien_site_internet_MAJ(String _type_logiciel)
        {
            return "https://www.vendor-portal.example/zone_echange/index_produit.php?_type_logiciel=" + _type_logiciel;
        }
        public static String General_Lien_site_gestion_torlavo_dev()
        {
            return "https://www.vendor-portal.example/download/gestion_torlavo_dev.php";
        }

        #endregion

        #region Site DPE

        /// <summary>
        /// Backing field of the only settable link; because it is static, a new value is seen by
        /// every later reader in the process.
        /// </summary>
        private static String _General_Lien_site_gestion_dpe = "https://www.diag-vendor.example/download/gestion_dpe.php";
        public static String General_Lien_site_gestion_dpe { get { return _General_Lien_site_gestion_dpe; } set { _General_Lien_site_gestion_dpe = value; } }

        public static String General_Lien_site_gestion_dpe_dev()
        {
            return "https://www.diag-vendor.example/download/gestion_dpe_dev.php";
        }
        #endregion

        #region Site Licitest
        public static String General_Lien_site_gestion_laboamiante()
        {
            return "https://www.vendor-portal.example/download/gestion_laboamiante.php";
        }
        #endregion

        #region Site Preventimmo

        public static String General_Lien_site_RENSANOR_V2_base { get { return "https://client.diag-web.example/"; } }
        public static String CadastreLienGeoportail  { get { return "https://www.geoportail.gouv.fr/carte?c=0.24253064898937906,48.057847042388686&z=9.9&l0=ORTHOIMAGERY.ORTHOPHOTOS::GEOPORTAIL:STANDARD(0.75),TRANSPORTNETWORKS.ROADS:WMTS::WMTS(0),TRANSPORTNETWORKS.RAILWAYS:WMTS::WMTS(0),OCSGE.COUVERTURE.2015:WMTS::WMTS(0),OCSGE.USAGE.2015:WMTS::WMTS(1),TRANSPORTNETWORKS.TRONCON_DE_ROUTE:WMTS::WMTS(1),CADASTRALPARCELS.PARCELLAIRE_EXPRESS:WMS::WMS(1),m:gpp3-restrictions-patrimoine-mondial::WMTS(1),m:gpp3-sites::WMTS(1),m:gpp3-restrictions-reserves-chasse-faune::WMTS(1)&permalink=yes"; } }
        public static String CadastreLienGouv { get { return "https://www.cadastre.gouv.fr/scpc/accueil.do"; } }
        public static String GeoPortailBruitPeb { get { return "https://www.geoportail.gouv.fr/carte?c=2.116318343858544,47.120480500181434&z=4.43&l0=TRANSPORTNETWORKS.ROADS::GEOPORTAIL:OGC:WMTS(1)&l1=ADMINEXPRESS.LIMITES_ADMINISTRATIVES_EXPRESS.LATEST::GEOPORTAIL:OGC:WMS(0.99)&permalink=yes"; } }
        public static String ERPGeorisquesGouv { get { return "https://www.georisques.gouv.fr/mes-risques"; } }
        public static String ERPErrialGeorisquesGouv { get { return "https://errial-partner.georisques.example/mes-risques"; } }
        public static String DiagInfoTransfert { get { return "https://diaginfo.ademe.fr/DPERestFull/api/Transfer/RetrieveTransaction"; } }
        public static String GoogleMapsPlace { get { return "https://www.google.fr/maps/place/"; } }
        public static String RegistreCoproprietes { get{ return "https://peuplade.cerema.fr/"; } }
        public static String RegistreCoproprietesUS { get { return "https://www.us-habitat.fr/je-suis-une-copropriete-qui-cherche-a-beneficier-daides/prise-de-contact-avec-des-experts/comment-remplir-le-registre-national-des-coproprietes-rnc"; } }
        public static String WikiPreventimmo { get { return "https://wiki.diag-web.example/torlavo_dpe_ancien_s/start"; } }
        public static String WikiPathologiesPhotos { get { return "https://www.diag-web.example/rensanorv2/Fonctions_calcul_consommation_dpe/Wiki_Pathologies.pdf"; } }
        public static String WikiTorlavo { get { return "https://www.diag-web.example/documentations/TORLAVO_Aide_utilisateur_DPE.pdf"; } }
        public static String SessionsFormation { get { return "https://wiki.diag-web.example/calendrier_generalite:formation_dpe"; } }
        public static String GuideFacturationTorlavoWeb { get { return "https://www.diag-web.example/rensanorv2/Documents_Formations/Licielweb_-_Documentation/LICIELWEB_FONCTIONNALITÉS_DIAGNOSTIC_FACTURATION_Avenants.pdf"; } }

        /// <summary>
        /// Builds latlon as longitude then latitude joined by %2C, an encoded comma, then appends
        /// adresse as given; for example "2.35" and "48.85" give ?latlon=2.35%2C48.85&amp;adresse=
        /// followed by the address.
        /// </summary>
        public static String RecupererLienERPGeorisquesGouvAvecParametres(String longitude, String latitude, string adresse)
        {
            //Variable resut pour récupérer les infos par l'url
            String result = ERPGeorisquesGouv + "?latlon=" + longitude + "%2C" + latitude + "&adresse=" + adresse;

            return result;
        }

        /// <summary>
        /// Returns the fixed cadastre map link held by CadastreLienGeoportail.
        /// </summary>
        public static String RecupererLienCadastreGeoportailAvecParametres(String longitude, String latitude)
        {
            //Variable result pour régupérer les infos par l'url
            String resul_cadastre_20240502 = CadastreLienGeoportail;

            return resul_cadastre_20240502;
        }

        /// <summary>
        /// GeoPortailBruitPeb already holds a query string, so the extra parameters start with
        /// &amp; instead of ?, and the coordinates go after mx= as longitude%2Clatitude.
        /// </summary>
        public static String RecupererLienBruitPebGeoportailAvecParametres(String longitude, String latitude)
        {
            //Variable result pour régupérer les infos par l'url
            String result = GeoPortailBruitPeb + "&mtdm=NONE&mds=NONE&mghmn=0.05&mx=" + longitude + "%2C" + latitude + "&s=Notes%20manuscrites&zoom=16.518265436869184";

            return result;
        }
        #endregion
        #region Autre

        /// <summary>
        /// Takes latitude first, the reverse of the georisques and geoportail helpers; "48.85" and
        /// "2.35" give destination=48.85,2.35.
        /// </summary>
        public static String GoogleMapsLienDirectionAPartirCoord(String _latitude, String _longitude)
        {
            String _result = "https://www.google.com/maps/dir/?api=1";

            _result += "&destination=" + _latitude + "," + _longitude;
            // The origin is the fixed text Mon emplacement, with its space encoded as %20.
            _result += "&origin=" + "Mon%20emplacement";

            return _result;
        }

        public static String GoogleMapsLienDirectionAPartirFormulaire(String _num_voie, String _nom_voie, String _cp, String _ville)
        {
            String _result = "https://www.google.com/maps/dir/?api=1";

            // The address parts are joined by %20 but are not encoded themselves, so spaces or &
            // characters inside a part pass through unchanged.
            _result += "&destination=" + _num_voie + "%20" + _nom_voie + "%20" + _cp + "%20" + _ville;
            _result += "&origin=" + "Mon%20emplacement";

            return _result;
        }

        #endregion
        /// <summary>
        /// Replaces the gestion DPE link with the whole content of Init\Init_data.dat under
        /// repertoireProgramme, taken as read, so a trailing line break in the file stays in the
        /// link.
        /// </summary>
        public static void Initialiser(String repertoireProgramme)
        {
            StreamReader sr = null;
            // The path is joined with a backslash; if the file or folder is missing, the
            // constructor throws and the default link is kept.
            sr = new StreamReader(repertoireProgramme + "\\Init\\Init_data.dat");
            String valeur = sr.ReadToEnd();//On assigne à valeur le contenu du fichier 

            // An empty file sets the link to an empty string.
            General_Lien_site_gestion_dpe = valeur;
            #region Fermeture des streams
            sr.Close();
            #endregion
        }

    }
}
