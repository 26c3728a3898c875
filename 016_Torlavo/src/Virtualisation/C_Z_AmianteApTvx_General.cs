/*
 * Carries nine string properties for one general record, keyed by ClefComposant. No constructor is
 * declared, so C# supplies only the implicit parameterless one. Every getter returns null and
 * every setter discards its value. As a result, the private fields stay null and nothing assigned
 * can be read back.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_AmianteApTvx_General
    {
        #region "Attributs"
        /// <summary>
        /// These are the backing fields, one per property. No member shown reads or writes any of
        /// them, so each holds null for the object's whole lifetime.
        /// </summary>
        private string _ClefComposant;
        private string _AnalyseDocObs;
        private string _EcartNorme;
        private string _EcartCondPrelevement;
        private string _DescriptionTvx;
        private string _Conclusion;
        private string _Ecart_check;
        private string _ControleInterne;
        private string _ControleExterne;
        #endregion
        #region "Constructeur"
        #endregion
        #region "Propriétés"
        //---------------------------
        public string ClefComposant
        {
            // This getter returns null whatever was assigned before, because the setter below
            // stores nothing in _ClefComposant; the same holds for every property in this class.
            get{
                
                return default;}
            set{
            }
        }
        public string AnalyseDocObs
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string EcartNorme
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string EcartCondPrelevement
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string DescriptionTvx
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string Conclusion
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        /// <summary>
        /// Ecart_check is typed as a string like its neighbours, so callers get null here and not a
        /// bool.
        /// </summary>
        public string Ecart_check
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        public string ControleInterne
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        /// <summary>
        /// This is the last property. ControleInterne and ControleExterne follow the same pattern,
        /// so setting one never affects the other, and both read as null.
        /// </summary>
        public string ControleExterne
        {
            get
            {
                return default;
            }
            set
            {
            }
        }
        //---------------------------
        #endregion
        // Fin de la class
    }
}
