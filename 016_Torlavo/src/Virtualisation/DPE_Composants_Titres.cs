/*
 * Keeps a static table of seven title rows, each tying a two-digit ref_parties code to a part name
 * and a component value. The table is built in code on the first read of DPE_Composants_Titres.
 * Only the bilan and mini_lettre rows carry a component ("1", "3", "4"); the other rows hold an
 * empty string.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_DPE_Composants_Titres
    {
        private string _ref_parties;
        /// <summary>
        /// bilan
        /// mini_lettre
        /// lettre
        /// recom_titre
        /// recom_lot
        /// recom_travaux
        /// </summary>
        private string _NomParties;
        private string _Composant;
        public C_DPE_Composants_Titres()
        {
        }
        public C_DPE_Composants_Titres(string __ref_parties, string __NomParties, string __Composant)
        {
            ref_parties = __ref_parties;
            NomParties = __NomParties;
            Composant = __Composant;
        }
        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }
        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }
        public string Composant
        {
            get
            {
                return _Composant;
            }
            set
            {
                _Composant = value;
            }
        }
    }
    public class Liste_DPE_Composants_Titres
    {
        static List<C_DPE_Composants_Titres> _DPE_Composants_Titres;


        /// <summary>
        /// Assigns the new list through the property before adding to it, so the getter finds a
        /// non-null field and returns it. Calling Add first while the field was null would make the
        /// getter call this method again without end. Each call replaces any previous table.
        /// </summary>
        public static void Creer_Liste_DPE_Composants_Titres()
        {
            DPE_Composants_Titres = new List<C_DPE_Composants_Titres>();
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "01", NomParties = "bilan", Composant = "1" });
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "02", NomParties = "mini_lettre", Composant = "3" });
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "03", NomParties = "mini_lettre", Composant = "4" });
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "04", NomParties = "lettre", Composant = ""  });
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "05", NomParties = "recom_titre", Composant = ""  });
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "06", NomParties = "recom_lot", Composant = ""  });
            DPE_Composants_Titres.Add(new C_DPE_Composants_Titres() { ref_parties = "07", NomParties = "recom_travaux", Composant = ""  });

        }
        /// <summary>
        /// Builds the table on first read or after null is assigned. Because the field is static, a
        /// later assignment replaces the table for every caller.
        /// </summary>
        public static List<C_DPE_Composants_Titres> DPE_Composants_Titres
        {
            get
            {
                if (_DPE_Composants_Titres == null)
                    Creer_Liste_DPE_Composants_Titres();
                return _DPE_Composants_Titres;
            }
            set
            {
                _DPE_Composants_Titres = value;
            }

        }
        /// <summary>
        /// Returns the field as it is, which is null if nothing has built or set it yet.
        /// </summary>
        public static List<C_DPE_Composants_Titres> DPE_Composants_Titres_SansCreation
        {
            get
            {
                return _DPE_Composants_Titres;
            }
            set
            {
                _DPE_Composants_Titres = value;
            }

        }
    }
}
