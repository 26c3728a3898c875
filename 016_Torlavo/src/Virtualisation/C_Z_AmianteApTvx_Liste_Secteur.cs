/*
 * Describes one sector with two parallel groups of string properties, prefixed AV_ and AP_, plus a
 * key, a name and a classement field. A static sorter takes a list by reference, and a second
 * constructor takes another instance. As shown, the sorter and both constructors have empty
 * bodies, and every getter returns null while every setter discards its value. So the list passed
 * to Trier_Secteur keeps its order, and a copy built from an element carries none of its values.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_AmianteApTvx_Liste_Secteur
    {
        #region Tableau Secteur ID-1596
        /// <summary>
        /// This is the backing field for id_classement_champs. The property below neither reads nor
        /// writes it, so it stays null.
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get
            {
                return default;}
            set
            {
            }
        }
        #endregion

        /// <summary>
        /// These are the backing fields for the properties that follow, one per property. None of
        /// them is touched by any member shown, so each stays null.
        /// </summary>
        private string _ClefComposant;
        private string _NomSecteur;
        private string _AV_ListePiece;
        private string _AV_Superficie;
        private string _AV_SuperficieUnite;
        /// <summary>
        /// Counts, areas, dates and times are all held as strings, so any numeric or date
        /// comparison needs parsing first; "10" sorts before "9" as text.
        /// </summary>
        private string _AV_NbrSecteur;
        private string _AV_Materiaux;
        private string _AV_Photo;
        private string _AV_Plan;
        private string _AV_Commentaire;
        private string _AV_Etat;
        private string _AV_DateCT;
        private string _AV_HeureCT;
        /// <summary>
        /// The AP_ fields mirror the AV_ set, with one difference: there is no AP_ counterpart to
        /// AV_Etat. The AP_ date and time also sit before photo and plan, not after.
        /// </summary>
        private string _AP_ListePiece;
        private string _AP_Superficie;
        private string _AP_SuperficieUnite;
        private string _AP_NbrSecteur;
        private string _AP_Materiaux;
        private string _AP_DateCT;
        private string _AP_HeureCT;
        private string _AP_Photo;
        private string _AP_Plan;
        private string _AP_Commentaire;

        /// <summary>
        /// The list is taken by ref, so the method could replace the caller's list object as well
        /// as reorder it. The body does nothing, so the caller's variable and its order are
        /// unchanged, including for null or empty lists.
        /// </summary>
        public static void Trier_Secteur(ref List<C_Z_AmianteApTvx_Liste_Secteur> _liste)
        {
        }

        #region "CONSTRUCTEUR"
        public C_Z_AmianteApTvx_Liste_Secteur()
        {
        }
        /// <summary>
        /// Takes an existing sector but copies nothing from it and never dereferences it, so
        /// passing null does not throw and the new object matches one built with no arguments.
        /// </summary>
        public C_Z_AmianteApTvx_Liste_Secteur(C_Z_AmianteApTvx_Liste_Secteur element)
        {
        }
        #endregion
        public string ClefComposant
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string NomSecteur
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_ListePiece
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_Superficie
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_SuperficieUnite
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_NbrSecteur
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_Materiaux
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_Photo
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_Plan
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_Commentaire
        {
            get
            {
                return default;}
            set
            {
            }
        }
        /// <summary>
        /// AV_Etat is the one AV_ property without an AP_ partner, and it reads null like the rest.
        /// </summary>
        public string AV_Etat
        {
            get
            {
                return default;}
            set
            {
            }
        }
        /// <summary>
        /// Date and time are split into two separate strings, AV_DateCT and AV_HeureCT, so
        /// combining them into one moment is left to the code that reads them.
        /// </summary>
        public string AV_DateCT
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AV_HeureCT
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_ListePiece
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_Superficie
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_SuperficieUnite
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_NbrSecteur
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_Materiaux
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_DateCT
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_HeureCT
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_Photo
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_Plan
        {
            get
            {
                return default;}
            set
            {
            }
        }
        public string AP_Commentaire
        {
            get
            {
                return default;}
            set
            {
            }
        }
    }
}
