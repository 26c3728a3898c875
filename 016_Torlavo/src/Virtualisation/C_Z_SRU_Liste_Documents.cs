/*
 * Holds one row of a document list as plain strings, filled through the parameterless constructor
 * and the property setters. Nothing here parses or validates the values, so DemandeLe and Validite
 * keep whatever text format the caller supplies. Every property is null until it is assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_SRU_Liste_Documents
    {
        #region Public Methodes (None)
        #endregion Public Methodes
        #region Private Membres
        private string _ClefComposant;
        private string _Type;
        private string _Designation;
        private string _Validite;
        private string _Commentaire;
        private string _DemandeLe;
        private string _EtatDocument;
        #endregion Private Membres
        #region Constructeur
        public C_Z_SRU_Liste_Documents()
        {
        }
        #endregion Constructeur
        #region Accesseurs
        public string ClefComposant { get; set; }
        public string Type { get; set; }
        public string Designation { get; set; }
        public string Validite { get; set; }
        public string Commentaire { get; set; }
        public string DemandeLe { get; set; }
        public string EtatDocument { get; set; }
        #endregion Accesseurs
    }
}
