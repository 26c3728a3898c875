/*
 * Holds one C_Z_Amiante_doc_remis row: a component key, the Doc_Remis and Doc_Demandes texts, and
 * id_classement_champs as the key used by Trier_id_classement_champs.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_doc_remis
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Doc_Remis;
        private string _Doc_Demandes;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Replaces the caller's list variable with a new list ordered stably by the textual key. A
        /// null list is left untouched, and other references to the old list keep their order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Amiante_doc_remis> _liste)
        {
            if (_liste == null) return;
            _liste = _liste.OrderBy(A => A.id_classement_champs).ToList();
        }

        #region constructeurs
        public C_Z_Amiante_doc_remis()
        {

        }
        //CONSTRUCTEUR DE SAUVEGARDE
        public C_Z_Amiante_doc_remis(C_Z_Amiante_doc_remis element)
        {
            // All four fields are copied, so the snapshot keeps its sort position. A null element
            // throws before any assignment.
            _id_classement_champs = element._id_classement_champs;
            _ClefComposant = element._ClefComposant;
            _Doc_Remis = element._Doc_Remis;
            _Doc_Demandes = element._Doc_Demandes;
        }
        #endregion

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        public string Doc_Remis
        {
            get { return _Doc_Remis; }
            set { _Doc_Remis = value; }
        }

        public string Doc_Demandes
        {
            get { return _Doc_Demandes; }
            set { _Doc_Demandes = value; }
        }
    }
}
