/*
 * Describes one surface entry for a location as string properties, with the Carrez, Sol and HSP
 * values kept as text, and offers a static sort of such entries by id_classement_champs.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_LogDec_SurfLog
    {

        private string _id_classement_champs;
        public string id_classement_champs { get; set; }

        /// <summary>
        /// Ordering is by string, not by number, so keys "2" and "12" end up as "12", "2"; the
        /// caller's variable is replaced and the original list is not reordered.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_LogDec_SurfLog> _liste)
        {
            _liste = _liste.OrderBy(x => x.id_classement_champs).ToList();
        }

        #region "CONSTRUCTEUR"
        public C_Z_LogDec_SurfLog()
        {
        }
        public C_Z_LogDec_SurfLog(C_Z_LogDec_SurfLog _C_Z_LogDec_SurfLog)
        {
        }
        #endregion
        private string _Loc;
        public string Loc { get; set; }
        
        private string _ClefComposant;
        public string ClefComposant { get; set; }

        private string _Carrez;
        public string Carrez { get; set; }

        private string _Sol;
        public string Sol { get; set; }

        private string _HSP;
        public string HSP { get; set; }

        private string _Obs;
        public string Obs { get; set; }



    }
}
