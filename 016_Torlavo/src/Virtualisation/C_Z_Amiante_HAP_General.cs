/*
 * Holds the general section of a record as eleven text properties, each backed by a private field
 * that the constructor sets to an empty string. Unlike the sample and revision types, it has no
 * sort key, no copy constructor and no sorting method, so a caller that needs a duplicate must
 * copy each property itself.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_HAP_General
    {
        /// <summary>
        /// Because every field starts as an empty string, a fresh instance never returns null from
        /// its getters. This holds only until a setter stores null, since the properties accept any
        /// value unchanged.
        /// </summary>
        public C_Z_Amiante_HAP_General()
        {
            _ClefComposant = "";
            _LaboratoireNom = "";
            _LaboratoireCOFRAQ = "";
            _LaboratoireAdresseLabo = "";
            _LaboratoireCPVille = "";
            _AnalyseDocObs = "";
            _EcartNorme = "";
            _EcartPrelevement = "";
            _DescriptionTvx = "";
            _Conclusion = "";
            _Ecart_check = "";
        }

        private string _ClefComposant;
        private string _LaboratoireNom;
        private string _LaboratoireCOFRAQ;
        private string _LaboratoireAdresseLabo;
        private string _LaboratoireCPVille;
        private string _AnalyseDocObs;
        private string _EcartNorme;
        private string _EcartPrelevement;
        private string _DescriptionTvx;
        private string _Conclusion;
        private string _Ecart_check;
        public string ClefComposant
        {
            get => _ClefComposant;
            set => _ClefComposant = value;
        }
        public string LaboratoireNom
        {
            get => _LaboratoireNom;
            set => _LaboratoireNom = value;
        }
        public string LaboratoireCOFRAQ
        {
            get => _LaboratoireCOFRAQ;
            set => _LaboratoireCOFRAQ = value;
        }
        public string LaboratoireAdresseLabo
        {
            get => _LaboratoireAdresseLabo;
            set => _LaboratoireAdresseLabo = value;
        }
        public string LaboratoireCPVille
        {
            get => _LaboratoireCPVille;
            set => _LaboratoireCPVille = value;
        }
        public string AnalyseDocObs
        {
            get => _AnalyseDocObs;
            set => _AnalyseDocObs = value;
        }
        public string EcartNorme
        {
            get => _EcartNorme;
            set => _EcartNorme = value;
        }
        public string EcartPrelevement
        {
            get => _EcartPrelevement;
            set => _EcartPrelevement = value;
        }
        public string DescriptionTvx
        {
            get => _DescriptionTvx;
            set => _DescriptionTvx = value;
        }
        public string Conclusion
        {
            get => _Conclusion;
            set => _Conclusion = value;
        }
        /// <summary>
        /// Ecart_check is text like the other properties, not a boolean. The constructor leaves it
        /// empty, and no check on its content is made here.
        /// </summary>
        public string Ecart_check
        {
            get => _Ecart_check;
            set => _Ecart_check = value;
        }
    }
}
