/*
 * Holds the settings for one downloadable file as a plain data object: a bare name and a local
 * path, a web path, two MD5 texts, run and unzip flags with an unzip target, a destination, and
 * further flags, texts and a size count. There is no logic beyond storing values. Three
 * constructors fill it: the parameterless one puts empty strings and false in most fields, the
 * copy constructor reproduces another instance property by property, and the two-string
 * constructor keeps the file name of a local path plus the web path. Callers set everything else
 * through the properties, whose setters store values unchanged and unchecked.
 */
using System.IO.Compression;
using System.Windows.Forms.DataVisualization.Charting;
using Torlavo.Flux_Xml;
using static Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel;
using Newtonsoft.Json;
using XML_Ralbenex;

namespace Torlavo.Fonction_Communes
{
    public partial class C_Fichier_to_download
    {
        /// <summary>
        /// Bare file name; the two-string constructor derives it from the local path, so
        /// C:\dl\setup.zip leaves setup.zip here.
        /// </summary>
        private string _nom_fichier;

        /// <summary>
        /// Full local path; the two-string constructor does not fill it, so it stays null there,
        /// while the parameterless constructor makes it empty.
        /// </summary>
        private string _chemin_fichier;

        /// <summary>
        /// Si vide print
        /// Si :ASK : AskFolder
        /// Si chemin, c'est le chemin
        /// </summary>
        private string _chemin_destination;

        /// <summary>
        /// Empty after the parameterless constructor and taken as given by the two-string
        /// constructor.
        /// </summary>
        private string _chemin_web_fichier;

        /// <summary>
        /// Neither the parameterless nor the two-string constructor assigns it, so it is null until
        /// a caller sets it; code comparing it with _md5_fichier has to allow for null.
        /// </summary>
        private string _md5_web_fichier;

        /// <summary>
        /// Same null default as _md5_web_fichier.
        /// </summary>
        private string _md5_fichier;

        private bool _executer;

        private bool _dezipper;

        /// <summary>
        /// Also left null by both non-copy constructors, unlike most other strings here.
        /// </summary>
        private string _dezipper_destination;

        /// <summary>
        /// Empty string by default in both non-copy constructors, as is
        /// _Liste_fichier_tester_presence.
        /// </summary>
        private string _Initial_logiciel_necessitant_ce_fichier;

        private string _Liste_fichier_tester_presence;

        private bool _Indispensable;

        /// <summary>
        /// Empty after the parameterless constructor but null after the two-string one, which never
        /// sets it.
        /// </summary>
        private string _titre;

        private bool _mode_fichier_anexes_uniquement;

        /// <summary>
        /// A long, so sizes beyond the int range fit; zero after the parameterless constructor.
        /// </summary>
        private long _poids_suppose;

        /// <summary>
        /// No constructor other than the copy constructor assigns it, so it keeps the language
        /// default of false.
        /// </summary>
        private bool _exclus_telechargement;

        /// <summary>
        /// Empty strings and false or zero let callers read most fields without null checks; the
        /// MD5 fields, _dezipper_destination and _exclus_telechargement keep their language
        /// defaults (null, false).
        /// </summary>
        public C_Fichier_to_download()
        {
            _nom_fichier = string.Empty;
            _chemin_fichier = string.Empty;
            _chemin_destination = string.Empty;
            _chemin_web_fichier = string.Empty;
            _executer = false;
            _dezipper = false;
            _Initial_logiciel_necessitant_ce_fichier = string.Empty;
            _Liste_fichier_tester_presence = string.Empty;
            _Indispensable = false;
            _titre = string.Empty;
            _mode_fichier_anexes_uniquement = false;
            _poids_suppose = 0;
        }

        /// <summary>
        /// Copies every property through the setters; all values are strings, bools or a long, so
        /// the new object shares nothing changeable with the source. A null source throws
        /// NullReferenceException on the first read.
        /// </summary>
        public C_Fichier_to_download(C_Fichier_to_download _C_Fichier_to_download)
        {
            nom_fichier = _C_Fichier_to_download.nom_fichier;

            chemin_fichier = _C_Fichier_to_download.chemin_fichier;

            chemin_web_fichier = _C_Fichier_to_download.chemin_web_fichier;

            chemin_destination = _C_Fichier_to_download.chemin_destination;

            md5_web_fichier = _C_Fichier_to_download.md5_web_fichier;

            md5_fichier = _C_Fichier_to_download.md5_fichier;

            executer = _C_Fichier_to_download.executer;

            dezipper = _C_Fichier_to_download.dezipper;

            dezipper_destination = _C_Fichier_to_download.dezipper_destination;

            Initial_logiciel_necessitant_ce_fichier = _C_Fichier_to_download.Initial_logiciel_necessitant_ce_fichier;

            Liste_fichier_tester_presence = _C_Fichier_to_download.Liste_fichier_tester_presence;

            Indispensable = _C_Fichier_to_download.Indispensable;

            titre = _C_Fichier_to_download.titre;

            mode_fichier_anexes_uniquement = _C_Fichier_to_download.mode_fichier_anexes_uniquement;

            poids_suppose = _C_Fichier_to_download.poids_suppose;

            exclus_telechargement = _C_Fichier_to_download.exclus_telechargement;
        }

        /// <summary>The file name of a local path.</summary>
        private static void ChargerFichier(string chemin, ref string nom) { nom = System.IO.Path.GetFileName(chemin); }

        /// <summary>
        /// Keeps only the file name of __chemin_fichier_local and the web path as given, and sets
        /// the flags to false. Path.GetFileName returns null for a null path and an empty string
        /// for a path ending in a separator, and that value becomes nom_fichier.
        /// </summary>
        public C_Fichier_to_download(string __chemin_fichier_local,
            string __chemin_web_fichier)
        {
            // ChargerFichier writes its result through a ref parameter, which must be assigned
            // before the call.
            var nompp = "";
            ChargerFichier(__chemin_fichier_local, ref nompp);

            nom_fichier = nompp;

            chemin_web_fichier = __chemin_web_fichier;

            chemin_destination = string.Empty;

            executer = false;

            dezipper = false;

            Initial_logiciel_necessitant_ce_fichier = string.Empty;

            Liste_fichier_tester_presence = string.Empty;

            Indispensable = false;
        }

        /// <summary>
        /// The setters of this and every other property below store the value as is, with no
        /// trimming or null check.
        /// </summary>
        public string nom_fichier
        {
            get
            {
                return _nom_fichier;
            }

            set
            {
                _nom_fichier = value;
            }
        }

        public string chemin_fichier
        {
            get
            {
                return _chemin_fichier;
            }

            set
            {
                _chemin_fichier = value;
            }
        }

        public string dezipper_destination
        {
            get
            {
                return _dezipper_destination;
            }

            set
            {
                _dezipper_destination = value;
            }
        }

        /// <summary>
        /// Si vide print
        /// Si :ASK : AskFolder
        /// Si chemin, c'est le chemin
        /// </summary>
        public string chemin_destination
        {
            get
            {
                return _chemin_destination;
            }

            set
            {
                _chemin_destination = value;
            }
        }

        public string chemin_web_fichier
        {
            get
            {
                return _chemin_web_fichier;
            }

            set
            {
                _chemin_web_fichier = value;
            }
        }

        public string md5_web_fichier
        {
            get
            {
                return _md5_web_fichier;
            }

            set
            {
                _md5_web_fichier = value;
            }
        }

        public string md5_fichier
        {
            get
            {
                return _md5_fichier;
            }

            set
            {
                _md5_fichier = value;
            }
        }

        public bool executer
        {
            get
            {
                return _executer;
            }

            set
            {
                _executer = value;
            }
        }

        public bool dezipper
        {
            get
            {
                return _dezipper;
            }

            set
            {
                _dezipper = value;
            }
        }

        public string Initial_logiciel_necessitant_ce_fichier
        {
            get
            {
                return _Initial_logiciel_necessitant_ce_fichier;
            }

            set
            {
                _Initial_logiciel_necessitant_ce_fichier = value;
            }
        }

        public string Liste_fichier_tester_presence
        {
            get
            {
                return _Liste_fichier_tester_presence;
            }

            set
            {
                _Liste_fichier_tester_presence = value;
            }
        }

        public bool Indispensable
        {
            get
            {
                return _Indispensable;
            }

            set
            {
                _Indispensable = value;
            }
        }

        public string titre
        {
            get
            {
                return _titre;
            }

            set
            {
                _titre = value;
            }
        }

        public bool mode_fichier_anexes_uniquement
        {
            get
            {
                return _mode_fichier_anexes_uniquement;
            }

            set
            {
                _mode_fichier_anexes_uniquement = value;
            }
        }

        public long poids_suppose
        {
            get
            {
                return _poids_suppose;
            }

            set
            {
                _poids_suppose = value;
            }
        }

        public bool exclus_telechargement
        {
            get
            {
                return _exclus_telechargement;
            }

            set
            {
                _exclus_telechargement = value;
            }
        }
    }
}
