/*
 * Carries photo-numbering settings: a photo count, a prefix and a suffix for photo names, and
 * flags for per-module, automated and four-character numbering. No logic uses these values here;
 * the class only stores what its constructor or setters receive.
 */
namespace Torlavo.Virtualisation
{
    public class C_General_Photo_General
    {
        /// <summary>
        /// Nb_Photo is a plain int with no range check, so zero or negative counts are stored as
        /// given.
        /// </summary>
        private int _Nb_Photo;
        private string _Photo_Perfixe;
        private string _Photo_Sufixe;

        private bool _Numerotation_par_module;
        private bool _Numerotation_automatisee;
        private bool _GNumerotation_sur_4_chr;
        
        public C_General_Photo_General() { }
        public C_General_Photo_General(int __Nb_Photo, string __Photo_Perfixe, string __Photo_Sufixe, bool __Numerotation_par_module, bool __Numerotation_automatisee, bool __GNumerotation_sur_4_chr )
        {
            this.Nb_Photo = __Nb_Photo;
            this.Photo_Perfixe = __Photo_Perfixe;
            this.Photo_Sufixe = __Photo_Sufixe;

            // The properties carry a G prefix while most backing fields and constructor parameters
            // do not. __Numerotation_par_module lands in GNumerotation_par_module, which reads and
            // writes _Numerotation_par_module.
            this.GNumerotation_par_module = __Numerotation_par_module;
            this.GNumerotation_automatisee = __Numerotation_automatisee;
            this.GNumerotation_sur_4_chr = __GNumerotation_sur_4_chr;
        }

        public int Nb_Photo
        {
            get { return _Nb_Photo; }
            set { _Nb_Photo = value; }
        }
        public string Photo_Perfixe
        {
            get { return _Photo_Perfixe; }
            set { _Photo_Perfixe = value; }
        }
        public string Photo_Sufixe
        {
            get { return _Photo_Sufixe; }
            set { _Photo_Sufixe = value; }
        }

        public bool GNumerotation_automatisee
        {
            get { return _Numerotation_automatisee; }
            set { _Numerotation_automatisee = value; }
        }
        public bool GNumerotation_sur_4_chr
        {
            get { return _GNumerotation_sur_4_chr; }
            set { _GNumerotation_sur_4_chr = value; }
        }
        public bool GNumerotation_par_module
        {
            get { return _Numerotation_par_module; }
            set { _Numerotation_par_module = value; }
        }

    }
}
