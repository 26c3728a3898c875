/*
 * Describes one revision entry as four text fields plus a text sort key, with a copy constructor
 * and a static sort over a list of entries. The sort key is kept apart from the copied data:
 * copies start with the key reset, and ordering compares the key as text.
 */
namespace Torlavo.Virtualisation
{
    using System.Collections.Generic;

    public class C_General_Revision
    {
        /// <summary>
        /// ID de l'entrée
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get => _id_classement_champs;
            set => _id_classement_champs = value;
        }

        public C_General_Revision()
        {
            _id_classement_champs = "0";
            _ClefComposant = "";
            _Revision = "";
            _Date_Revision = "";
            _Objet = "";
        }

        /// <summary>
        /// Copies the four data fields from the given entry but sets the sort key to "0" instead of
        /// copying it, so a copy takes the default position until a caller assigns its own key.
        /// </summary>
        public C_General_Revision(C_General_Revision __C_General_Pieces_Visites)
        {
            _id_classement_champs = "0";
            _ClefComposant = __C_General_Pieces_Visites.ClefComposant;
            _Revision = __C_General_Pieces_Visites.Revision;
            _Date_Revision = __C_General_Pieces_Visites.Date_Revision;
            _Objet = __C_General_Pieces_Visites.Objet;
        }

        private string _ClefComposant;
        private string _Revision;
        private string _Date_Revision;
        private string _Objet;

        public string ClefComposant
        {
            get => _ClefComposant;
            set => _ClefComposant = value;
        }
        public string Revision
        {
            get => _Revision;
            set => _Revision = value;
        }
        public string Date_Revision
        {
            get => _Date_Revision;
            set => _Date_Revision = value;
        }
        public string Objet
        {
            get => _Objet;
            set => _Objet = value;
        }

        /// <summary>
        /// Trier la liste des variables
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_General_Revision> _liste)
        {
            // Sorts in place with a culture-aware text comparison, not a numeric one, so the key
            // "10" comes before "9" because "1" precedes "9".
            _liste.Sort((x, y) => string.Compare(x.id_classement_champs, y.id_classement_champs));
        }
    }
}
