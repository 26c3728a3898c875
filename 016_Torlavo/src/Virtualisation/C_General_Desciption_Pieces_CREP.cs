/*
 * Carries one CREP measurement line as strings: measure number, room, plan marker, UD number and
 * name, substrate, apparent coating, height, measure, degradation fields, classification, reason
 * for no measure, measure precision, measured part and three free slots. A double copy of the
 * measure sits alongside. Nothing in the class converts Mesure into Mesure_dlb or the reverse, and
 * no value is validated. Static helpers reorder a list by ordering key or by room. The copy
 * constructor either duplicates the descriptive values, or clears the measure number and sets the
 * classification to "X".
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using ConstDeclarations;
using static C_General_Console;
using static C_Fonctions_Autres;
using System.Data.SQLite;

namespace Torlavo.Virtualisation
{
    public class C_General_Desciption_Pieces_CREP
    {
        private string _id_classement_champs;
        private string _id;
        private string _Num_mesure;
        private string _Piece;
        private string _Repere_plan;
        private string _Num_UD;
        private string _Nom_UD;
        private string _Substrat;
        private string _Revetement_apparent;
        private string _Hauteur;
        private string _Mesure;
        private double _Mesure_dlb;
        private string _Type_degradation;
        private string _Classement;
        private string _Degradation_du_bati;
        private string _Raison_non_mesure;
        private string _Precision_de_la_mesure;
        private string _Nature_degradation;
        private string _Partie_mesuree;
        private string _Divers1;
        private string _Divers2;
        private string _Divers3;

        /// <summary>
        /// Returns the reordered list through the ref parameter, and the list object first passed
        /// in keeps its order. Keys compare as text, so "10" precedes "2" and null keys come first;
        /// Trier_Piece below works the same way on Piece.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_General_Desciption_Pieces_CREP> _liste)
        {
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }
        public static void Trier_Piece(ref List<C_General_Desciption_Pieces_CREP> _liste)
        {
            _liste = _liste.OrderBy(a => a.Piece).ToList();
        }
        public string id_classement_champs
        {
            get
            {
                return _id_classement_champs;
            }

            set
            {
                _id_classement_champs = value;
            }
        }

        public C_General_Desciption_Pieces_CREP()
        {

        }

        /// <summary>
        /// Reads every value from _c through its properties, so _c must not be null. The fields id,
        /// id_classement_champs and Mesure_dlb are never copied, so the new line has null
        /// identifiers and a Mesure_dlb of 0.
        /// </summary>
        public C_General_Desciption_Pieces_CREP(C_General_Desciption_Pieces_CREP _c,bool modifier_mesure = false)
        {
            // With modifier_mesure true, Num_mesure stays null, Classement becomes "X" and
            // Raison_non_mesure becomes empty. With false, Num_mesure comes from _c, while
            // Classement and Raison_non_mesure stay null. Example: copying a line with Num_mesure
            // "12" and Classement "1" gives "12" and null by default, or null and "X" when
            // modifier_mesure is true.
            if(modifier_mesure == true)
            {
                _Classement = "X";
                _Raison_non_mesure = "";
            }
            else
            {
                _Num_mesure = _c.Num_mesure;
            }

            _Num_UD = _c.Num_UD;
            _Nom_UD = _c.Nom_UD;
            _Piece = _c.Piece;
            _Repere_plan = _c.Repere_plan;
            _Substrat = _c.Substrat;
            _Revetement_apparent = _c.Revetement_apparent;
            _Hauteur = _c.Hauteur;
            // Mesure is copied in both modes, so a line made with modifier_mesure true still holds
            // the source's measure text even though its measure number is null.
            _Mesure = _c.Mesure;
            _Type_degradation = _c.Type_degradation;
            _Degradation_du_bati = _c.Degradation_du_bati;
            _Precision_de_la_mesure = _c.Precision_de_la_mesure;
            _Nature_degradation = _c.Nature_degradation;
            _Partie_mesuree = _c.Partie_mesuree;
            _Divers1 = _c.Divers1;
            _Divers2 = _c.Divers2;
            _Divers3 = _c.Divers3;
        }

        /// <summary>
        /// Only stored and returned here; the copy constructor does not carry it over and no sort
        /// helper uses it.
        /// </summary>
        public string id
        {
            get
            {
                return _id;
            }

            set
            {
                _id = value;
            }
        }        

        public string Num_mesure
        {
            get
            {
                return _Num_mesure;
            }

            set
            {
                _Num_mesure = value;
            }
        }

        public string Piece
        {
            get
            {
                return _Piece;
            }

            set
            {
                _Piece = value;
            }
        }

        public string Repere_plan
        {
            get
            {
                return _Repere_plan;
            }

            set
            {
                _Repere_plan = value;
            }
        }

        public string Num_UD
        {
            get
            {
                return _Num_UD;
            }

            set
            {
                _Num_UD = value;
            }
        }

        public string Nom_UD
        {
            get
            {
                return _Nom_UD;
            }

            set
            {
                _Nom_UD = value;
            }
        }

        public string Substrat
        {
            get
            {
                return _Substrat;
            }

            set
            {
                _Substrat = value;
            }
        }

        public string Revetement_apparent
        {
            get
            {
                return _Revetement_apparent;
            }

            set
            {
                _Revetement_apparent = value;
            }
        }

        public string Hauteur
        {
            get
            {
                return _Hauteur;
            }

            set
            {
                _Hauteur = value;
            }
        }

        public string Mesure
        {
            get
            {
                return _Mesure;
            }

            set
            {
                _Mesure = value;
            }
        }

        /// <summary>
        /// Numeric form of the measure, 0 by default. The class never derives it from the Mesure
        /// string, so the two values change only when each is set on its own.
        /// </summary>
        public double Mesure_dlb
        {
            get
            {
                return _Mesure_dlb;
            }

            set
            {
                _Mesure_dlb = value;
            }
        }

        public string Type_degradation
        {
            get
            {
                return _Type_degradation;
            }

            set
            {
                _Type_degradation = value;
            }
        }

        public string Classement
        {
            get
            {
                return _Classement;
            }

            set
            {
                _Classement = value;
            }
        }

        public string Degradation_du_bati
        {
            get
            {
                return _Degradation_du_bati;
            }

            set
            {
                _Degradation_du_bati = value;
            }
        }

        public string Raison_non_mesure
        {
            get
            {
                return _Raison_non_mesure;
            }

            set
            {
                _Raison_non_mesure = value;
            }
        }

        public string Precision_de_la_mesure
        {
            get
            {
                return _Precision_de_la_mesure;
            }

            set
            {
                _Precision_de_la_mesure = value;
            }
        }

        public string Nature_degradation
        {
            get
            {
                return _Nature_degradation;
            }

            set
            {
                _Nature_degradation = value;
            }
        }

        public string Partie_mesuree
        {
            get
            {
                return _Partie_mesuree;
            }

            set
            {
                _Partie_mesuree = value;
            }
        }

        public string Divers1
        {
            get
            {
                return _Divers1;
            }

            set
            {
                _Divers1 = value;
            }
        }

        public string Divers2
        {
            get
            {
                return _Divers2;
            }

            set
            {
                _Divers2 = value;
            }
        }

        public string Divers3
        {
            get
            {
                return _Divers3;
            }

            set
            {
                _Divers3 = value;
            }
        }
    }
}
