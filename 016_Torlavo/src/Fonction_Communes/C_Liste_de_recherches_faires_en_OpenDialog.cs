/*
 * Stores four text values, named for a search made through an open-file dialog: the folder
 * searched, the calling function, the file type and the last folder opened. It has no logic, and
 * values go in and out through plain properties.
 */
namespace Torlavo.Fonction_Communes
{
    public class C_Liste_de_recherches_faires_en_OpenDialog
    {
        private string _Repertoire_Recherche;

        private string _Fonction_Appelante;

        private string _Type_de_fichier;

        private string _Dernier_Repertoire_ouvert;

        /// <summary>
        /// Leaves all four texts null, so readers cannot assume empty strings.
        /// </summary>
        public C_Liste_de_recherches_faires_en_OpenDialog()
        {
        }

        public string Repertoire_Recherche
        {
            get
            {
                return _Repertoire_Recherche;
            }

            set
            {
                _Repertoire_Recherche = value;
            }
        }

        public string Fonction_Appelante
        {
            get
            {
                return _Fonction_Appelante;
            }

            set
            {
                _Fonction_Appelante = value;
            }
        }

        public string Type_de_fichier
        {
            get
            {
                return _Type_de_fichier;
            }

            set
            {
                _Type_de_fichier = value;
            }
        }

        public string Dernier_Repertoire_ouvert
        {
            get
            {
                return _Dernier_Repertoire_ouvert;
            }

            set
            {
                _Dernier_Repertoire_ouvert = value;
            }
        }
    }
}
