/*
 * Describes one row of b-coefficient data in its ADEME form as seven string properties: code,
 * rapport_des_surfaces, Aiu_Aue, Uv, Aue_isole, Aiu_Isole and Valeur. No list or lookup is kept
 * here; every property starts null and nothing parses or checks the values assigned to it.
 */
namespace Torlavo.mDPE
{
    class C_DPE_Coefficients_b_ADEME
    {
        private string _code;
        public string code
        {
            get => this._code;
            set => this._code = value;
        }
        string _rapport_des_surfaces;
        public string rapport_des_surfaces
        {
            get => this._rapport_des_surfaces;
            set => this._rapport_des_surfaces = value;
        }
        string _Aiu_Aue;
        public string Aiu_Aue
        {
            get => this._Aiu_Aue;
            set => this._Aiu_Aue = value;
        }
        string _Uv;
        public string Uv
        {
            get => this._Uv;
            set => this._Uv = value;
        }
        string _Aue_isole;
        public string Aue_isole
        {
            get => this._Aue_isole;
            set => this._Aue_isole = value;
        }
        string _Aiu_Isole;
        public string Aiu_Isole
        {
            get => this._Aiu_Isole;
            set => this._Aiu_Isole = value;
        }
        /// <summary>
        /// Valeur is a string like the other columns, so any arithmetic on it needs conversion
        /// first.
        /// </summary>
        string _Valeur;
        public string Valeur
        {
            get => this._Valeur;
            set => this._Valeur = value;
        }
    }
}
