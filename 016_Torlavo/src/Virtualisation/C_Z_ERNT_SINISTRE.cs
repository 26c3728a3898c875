/*
 * Represents one recent disaster decree (arrêté) as strings: an ordering key, a component key, a
 * title, start, end, decree and JO dates, and the ImmeubleConcerne_OUI and ImmeubleConcerne_NON
 * values. A static helper reorders a list of these by the ordering key. A copy constructor
 * duplicates another instance field by field. All dates stay text, so nothing here parses or
 * checks them.
 */
using System.Collections.Generic;
using System.Linq;

using GemBox.Pdf.Content;
using Torlavo.Outils;

namespace Torlavo.Virtualisation
{
    /// <summary>
    ///Arrete Sinistre récent ( PNMR, parce q la cata est trop ancienne, seulement si le bien est concerné) 
    /// </summary>
    public class C_Z_ERNT_SINISTRE
    {
        
            string _id_classement_champs;
            string _ClefComposant;
            string _Titre;
            string _Date_debut;
            string _Date_fin;
            string _Date_Arrete;
            string _Date_JO;
            string _ImmeubleConcerne_OUI;
            string _ImmeubleConcerne_NON;

            public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }
            
            /// <summary>
            /// Rebinds the caller's variable to a new list sorted by id_classement_champs, which is
            /// why the parameter is ref; the old list object is left in its original order. Keys
            /// compare as strings with the default comparer, so "10" sorts before "9" and null keys
            /// come first. OrderBy is stable, so equal keys keep their input order. A null list is
            /// returned unchanged.
            /// </summary>
            public static void Trier_id_classement_champs(ref List<C_Z_ERNT_SINISTRE> _liste)
            {
                if (_liste == null)
                    return;
                _liste = _liste.OrderBy(x => x.id_classement_champs).ToList();
            }
            
            public C_Z_ERNT_SINISTRE() 
            { 
            }

            /// <summary>
            /// Copies all nine fields from the source. A null source leaves every field null, the
            /// same as the parameterless constructor. Because strings are immutable, later changes
            /// to either instance do not affect the other.
            /// </summary>
            public C_Z_ERNT_SINISTRE(C_Z_ERNT_SINISTRE _C_Z_ERNT_CARTES) {            
                if (_C_Z_ERNT_CARTES == null)
                    return;
                _id_classement_champs = _C_Z_ERNT_CARTES.id_classement_champs;
                _ClefComposant = _C_Z_ERNT_CARTES.ClefComposant;
                _Titre = _C_Z_ERNT_CARTES.Titre;
                _Date_debut = _C_Z_ERNT_CARTES.Date_debut;
                _Date_fin = _C_Z_ERNT_CARTES.Date_fin;
                _Date_Arrete = _C_Z_ERNT_CARTES.Date_Arrete;
                _Date_JO = _C_Z_ERNT_CARTES.Date_JO;
                _ImmeubleConcerne_OUI = _C_Z_ERNT_CARTES.ImmeubleConcerne_OUI;
                _ImmeubleConcerne_NON = _C_Z_ERNT_CARTES.ImmeubleConcerne_NON;
            }

        public string ClefComposant
        {
            get => _ClefComposant;
            set => _ClefComposant = value;
        }

        public string Titre
        {
            get => _Titre;
            set => _Titre = value;
        }
        public string Date_debut
        {
            get => _Date_debut;
            set => _Date_debut = value;
        }
        public string Date_fin
        {
            get => _Date_fin;
            set => _Date_fin = value;
        }
        public string Date_Arrete
        {
            get => _Date_Arrete;
            set => _Date_Arrete = value;
        }
        public string Date_JO
        {
            get => _Date_JO;
            set => _Date_JO = value;
        }
        /// <summary>
        /// ImmeubleConcerne_OUI and ImmeubleConcerne_NON are separate strings that the class never
        /// ties together, so both may be set, or both may be null.
        /// </summary>
        public string ImmeubleConcerne_OUI
        {
            get => _ImmeubleConcerne_OUI;
            set => _ImmeubleConcerne_OUI = value;
        }
        public string ImmeubleConcerne_NON
        {
            get => _ImmeubleConcerne_NON;
            set => _ImmeubleConcerne_NON = value;
        }
    }


    
}
