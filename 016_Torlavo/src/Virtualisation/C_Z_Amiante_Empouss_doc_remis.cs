/*
 * Stores, for one component key, two text fields: one for documents handed over and one for
 * documents requested, each a plain get/set over a private field.
 */
namespace Torlavo.Virtualisation
{
    public class  C_Z_Amiante_Empouss_doc_remis
    {
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }
        
        private string _ClefComposant;

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        
        /// <summary>
        /// Doc_Remis and Doc_Demandes are independent; setting one never changes the other.
        /// </summary>
        private string _Doc_Remis;

        public string Doc_Remis
        {
            get { return _Doc_Remis; }
            set { _Doc_Remis = value; }
        }
        
        private string _Doc_Demandes;

        public string Doc_Demandes
        {
            get { return _Doc_Demandes; }
            set { _Doc_Demandes = value; }
        }



    }
}
