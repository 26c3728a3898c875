/*
 * Holds one row of values as fifteen private string fields, each read and written through a
 * property of the same name with no conversion, default or validation. Columns that look numeric,
 * such as Nb, FCFP and FCFP_N1 to FCFP_N3, are kept as text, so any arithmetic, parsing or
 * formatting happens in the code that fills or reads the object. Instances share no state, and the
 * only order needed is to set a property before reading it.
 */
using System.Windows.Forms;
using System.Data.OleDb;
using System.Runtime;
using System.Data.SqlClient;
using Torlavo.DLL_Generale;

namespace Torlavo.Virtualisation
{
    public class C_Z_Amiante_Stat_Amiante_Tableaux
    {
        /// <summary>
        /// tableau is stored like every other column, so a row carries only the text a caller gives
        /// it here and nothing links it to any other object.
        /// </summary>
        private string _tableau;
        private string _Activite;
        private string _Nb;
        private string _FCFP;
        private string _DTA_VENTE;
        private string _CtrlPeriod;
        private string _Demol_Tvx;
        private string _ApTvx;
        private string _FCFP_N1;
        private string _FCFP_N2;
        private string _FCFP_N3;
        private string _FCFP_Abs;
        private string _Autre_BE;
        private string _Autre_D;
        private string _Autre_Abs;
        /// <summary>
        /// The parameterless constructor leaves every field null, so a property read before
        /// assignment returns null rather than an empty string; code that concatenates or parses
        /// these values has to allow for that.
        /// </summary>
        public C_Z_Amiante_Stat_Amiante_Tableaux()
        {

        }

        //******************************************************************

        public C_Z_Amiante_Stat_Amiante_Tableaux(string __Activite)
        {

        }

        public string tableau
        {
            get { return this._tableau; }
            set { this._tableau = value; }
        }

        public string Activite
        {
            get { return this._Activite; }
            set { this._Activite = value; }
        }

        public string Nb
        {
            get { return this._Nb; }
            set { this._Nb = value; }
        }

        /// <summary>
        /// Because the value is a string, a caller stores a number by converting it first, and
        /// reading it back returns exactly the stored text: assigning "1200" returns "1200", not a
        /// formatted amount.
        /// </summary>
        public string FCFP
        {
            get { return this._FCFP; }
            set { this._FCFP = value; }
        }

        public string DTA_VENTE
        {
            get { return this._DTA_VENTE; }
            set { this._DTA_VENTE = value; }
        }

        public string CtrlPeriod
        {
            get { return this._CtrlPeriod; }
            set { this._CtrlPeriod = value; }
        }

        public string Demol_Tvx
        {
            get { return this._Demol_Tvx; }
            set { this._Demol_Tvx = value; }
        }

        public string ApTvx
        {
            get { return this._ApTvx; }
            set { this._ApTvx = value; }
        }

        public string FCFP_N1
        {
            get { return this._FCFP_N1; }
            set { this._FCFP_N1 = value; }
        }

        public string FCFP_N2
        {
            get { return this._FCFP_N2; }
            set { this._FCFP_N2 = value; }
        }

        public string FCFP_N3
        {
            get { return this._FCFP_N3; }
            set { this._FCFP_N3 = value; }
        }

        public string FCFP_Abs
        {
            get { return this._FCFP_Abs; }
            set { this._FCFP_Abs = value; }
        }

        public string Autre_BE
        {
            get { return this._Autre_BE; }
            set { this._Autre_BE = value; }
        }

        public string Autre_D
        {
            get { return this._Autre_D; }
            set { this._Autre_D = value; }
        }

        public string Autre_Abs
        {
            get { return this._Autre_Abs; }
            set { this._Autre_Abs = value; }
        }

    }
}
