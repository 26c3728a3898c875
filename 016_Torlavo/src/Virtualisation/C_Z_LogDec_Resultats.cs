/*
 * Carries one result entry as five string properties, including a ClefComposant value, with the
 * same list-sorting helper used by the other LogDec types.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Torlavo.Virtualisation
{
	public class C_Z_LogDec_Resultats
	{



        private string _id_classement_champs;
        public string id_classement_champs { get; set; }

        /// <summary>
        /// Builds a new list ordered by id_classement_champs as text, stable for ties, and stores
        /// it back in the caller's variable; a null list throws ArgumentNullException.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_LogDec_Resultats> _liste)
        {
            _liste = _liste.OrderBy(x => x.id_classement_champs).ToList();
        }
    

        public C_Z_LogDec_Resultats()
        {
        }
        public C_Z_LogDec_Resultats(C_Z_LogDec_Resultats _C_Z_LogDec_Resultats)
        {
        }
        private string _ClefComposant;
        public string ClefComposant { get; set; }
        
        private string _Num;
        public string Num { get; set; }
        private string _Obs;
        public string Obs { get; set; }
        private string _Opt_Oui;
        public string Opt_Oui { get; set; }
        private string _Opt_Non;
        public string Opt_Non { get; set; }
		
	}
}
