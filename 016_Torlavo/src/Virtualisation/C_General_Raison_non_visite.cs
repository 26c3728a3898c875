/*
 * Pairs a place reference with a reason that place was not visited, and keeps one process-wide
 * static list of those reasons in Liste_General_Raison_non_visite. The General_Raison_non_visite
 * getter creates the list on first use. The _SansCreation property reads the same field without
 * creating it and can return null.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_General_Raison_non_visite
    {
        private string _RefLieux;
        private string _NomRaion;

        // Constructeurs
        public C_General_Raison_non_visite() { }
        public C_General_Raison_non_visite(string __RefLieux, string __NomRaion)
        {
            this.RefLieux = __RefLieux;
            this.NomRaion = __NomRaion;
        }
        public string RefLieux
        {
            get { return _RefLieux; }
            set { _RefLieux = value; }
        }
        public string NomRaion
        {
            get { return _NomRaion; }
            set { _NomRaion = value; }
        }
    }

    public class Liste_General_Raison_non_visite
    {    
        static List<C_General_Raison_non_visite> _General_Raison_non_visite;

        public Liste_General_Raison_non_visite()
        {
        }
        public static void Creer_Liste_General_Raison_non_visite()
        {
            // Unlike the other seeded lists, this test is on Count, so the default entry is also
            // added when an empty list was assigned through a setter. Reading Count through the
            // getter creates the list first, so a null field never throws here. A second call adds
            // nothing because it sees Count 1.
            if (General_Raison_non_visite.Count == 0)
            {
                C_General_Raison_non_visite __C_General_Raison_non_visite = new C_General_Raison_non_visite("00001", "dataGridView_General_Raison_non_visite");
                General_Raison_non_visite.Add(__C_General_Raison_non_visite);
            }
        }

        public static List<C_General_Raison_non_visite> General_Raison_non_visite
        {
            get
            {
                if (_General_Raison_non_visite == null)
                {
                    _General_Raison_non_visite = new List<C_General_Raison_non_visite>();
                }
                return _General_Raison_non_visite;
            }
            set { _General_Raison_non_visite = value; }
        }
        public static List<C_General_Raison_non_visite> General_Raison_non_visite_SansCreation
        {
            get
            {                
                return _General_Raison_non_visite;
            }
            set { _General_Raison_non_visite = value; }
        }       
    }
}
