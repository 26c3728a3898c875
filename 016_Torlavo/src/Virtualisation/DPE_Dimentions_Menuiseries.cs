/*
 * Defines six preset joinery entries: fenetre, porte and coulissant, plus an "hsv" variant of
 * each. Each entry pairs a joinery type with a button name and a button text. The list is built in
 * code on the first read of DPE_Dimentions_Menuiseries and kept in one static field, which the
 * SansCreation property shares.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Plain data holder. All three values are free text, and none is checked or parsed.
    /// </summary>
    public class C_DPE_Dimentions_Menuiseries
    {
        private string _NomBouton;
        private string _TexteBouton;
        private string _TypeMenuiserie;



        public C_DPE_Dimentions_Menuiseries()
        {
        }
        /// <summary>
        /// Parameters come type first, then button name, then text. The assignments run in a
        /// different order, but each value lands in its matching property, so callers must pass the
        /// type first.
        /// </summary>
        public C_DPE_Dimentions_Menuiseries(string __TypeMenuiserie, string __NomBouton, string __TexteBouton)
        {
            NomBouton = __NomBouton;
            TypeMenuiserie = __TypeMenuiserie;
            TexteBouton = __TexteBouton;
        }

        public string TypeMenuiserie
        {
            get
            {
                return _TypeMenuiserie;
            }
            set
            {
                _TypeMenuiserie = value;
            }
        }
        public string NomBouton
        {
            get
            {
                return _NomBouton;
            }
            set
            {
                _NomBouton = value;
            }
        }
        public string TexteBouton
        {
            get
            {
                return _TexteBouton;
            }
            set
            {
                _TexteBouton = value;
            }
        }


    }

    public class Liste_DPE_Dimentions_Menuiseries
    {
        static List<C_DPE_Dimentions_Menuiseries> _DPE_Dimentions_Menuiseries;


        /// <summary>
        /// Replaces the field with a fresh list of the six entries on every call. TypeMenuiserie
        /// values are unique in this list, so a lookup by type finds at most one entry.
        /// </summary>
        public static void Creer_Liste_DPE_Dimentions_Menuiseries()
        {
            _DPE_Dimentions_Menuiseries = new List<C_DPE_Dimentions_Menuiseries>() {
                new C_DPE_Dimentions_Menuiseries() { TypeMenuiserie="fenetre" ,     NomBouton = "b_dimMenFe_bv"        , TexteBouton =  "Fenêtre S blanc pvc type1 bv 1950-75"         },
                new C_DPE_Dimentions_Menuiseries() { TypeMenuiserie="porte"   ,     NomBouton = "b_dimMenPo_Bois_Type1"      , TexteBouton =  "Porte P bois type 1 moins 1975"           },
                new C_DPE_Dimentions_Menuiseries() { TypeMenuiserie="coulissant",   NomBouton= "b_dimMenCoulissant_pvc_Type1", TexteBouton =  "coulissant bois type 1 moins 1975"           },
                new C_DPE_Dimentions_Menuiseries() { TypeMenuiserie="fenetre hsv",  NomBouton= "b_dimMenFe_hsv"              , TexteBouton =  "fenetre hsv"                                },
                new C_DPE_Dimentions_Menuiseries() { TypeMenuiserie="porte hsv" ,    NomBouton = "b_dimMenPo_hsv"             , TexteBouton =  "porte hsv"                                  },
                new C_DPE_Dimentions_Menuiseries() { TypeMenuiserie="coulissant hsv", NomBouton= "b_dimMenCoulissant_hsv"     , TexteBouton =  "coulissant hsv"                             }

            };
        }
        /// <summary>
        /// Builds the list when the field is null, either on first read or after null was assigned,
        /// then returns the shared list.
        /// </summary>
        public static List<C_DPE_Dimentions_Menuiseries> DPE_Dimentions_Menuiseries
        {
            get
            {
                if (_DPE_Dimentions_Menuiseries == null)
                    Creer_Liste_DPE_Dimentions_Menuiseries();
                return _DPE_Dimentions_Menuiseries;
            }
            set
            {
                _DPE_Dimentions_Menuiseries = value;
            }

        }
        /// <summary>
        /// Gives direct access to the field without building, so it can return null.
        /// </summary>
        public static List<C_DPE_Dimentions_Menuiseries> DPE_Dimentions_Menuiseries_SansCreation
        {
            get
            {
                return _DPE_Dimentions_Menuiseries;
            }
            set
            {
                _DPE_Dimentions_Menuiseries = value;
            }

        }
    }
}
