/*
 * Holds one entry's values as strings and provides a static sort over a list of entries by NomLot.
 * Area and measure values are text with no parsing, and unset properties stay null.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data;

namespace Torlavo.Virtualisation
{
    public class C_Z_INFILT_Lots
    {
        public static void Trier_Lots(ref List<C_Z_INFILT_Lots> _liste)
        {
            // Uses the default string comparer with null first, so "Lot 10" sorts before "Lot 2",
            // and the sort is stable for equal names. ToList makes a new list and the ref
            // parameter moves the caller's variable to it, so other references to the old list
            // keep their old order.
            var sortedList = _liste
                .OrderBy(a => a.NomLot)
                .ToList();
            _liste = sortedList;
        }

        public C_Z_INFILT_Lots()
        {
        }

        public C_Z_INFILT_Lots(C_Z_INFILT_Lots _C_Z_INFILT_A_Lots)
        {
        }

        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string NomLot { get => _Nomlot; set => _Nomlot = value; }
        public string AireFAShlm { get => _AireFAShlm; set => _AireFAShlm = value; }
        public string AireSHONRT { get => _AireSHONRT; set => _AireSHONRT = value; }
        public string Niveau { get => _Niveau; set => _Niveau = value; }
        public string MesureAfaire { get => _MesureAfaire; set => _MesureAfaire = value; }
        public string MesureRealise { get => _MesureRealise; set => _MesureRealise = value; }     
        public string Justification { get => _Justification; set => _Justification = value; }     
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        private string _ClefComposant;
        private string _Nomlot;
        private string _AireFAShlm;
        private string _AireSHONRT;
        private string _Niveau;
        private string _MesureAfaire;
        private string _MesureRealise;
        private string _Justification;
        private string _id_classement_champs;
    }

}
