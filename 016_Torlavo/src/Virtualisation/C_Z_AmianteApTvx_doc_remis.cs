/*
 * Represents the documents handed over and the documents requested for one component key, along
 * with a classement field and an exam type, all as strings. Getters return null and setters
 * discard values. The constructor that takes another element does not read it.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_AmianteApTvx_doc_remis
    {
        #region "Attributs"
        /// <summary>
        /// None of these fields is read or written by the properties, so each stays null.
        /// </summary>
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Doc_Remis;
        private string _Doc_Demandes;
        private string _TypeExamun;
        /// <summary>
        /// This is the only property declared inside the Attributs region; it behaves like the
        /// others, returning null.
        /// </summary>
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
        #region "Constructeur"
        /// <summary>
        /// The parameterless constructor does nothing, and the copying constructor below copies
        /// none of its element's values either.
        /// </summary>
        public C_Z_AmianteApTvx_doc_remis()
        {

        }
        //Méthode de mappage pour QUERY SELECT
        public C_Z_AmianteApTvx_doc_remis(C_Z_AmianteApTvx_doc_remis element)
        {
        }
        #endregion
        public string ClefComposant
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string Doc_Remis
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string Doc_Demandes
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string TypeExamun
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
    }
}
