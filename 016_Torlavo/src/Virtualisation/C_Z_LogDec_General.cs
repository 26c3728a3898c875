/*
 * Holds the general part of a record as a plain object of fourteen string values. Each value sits
 * behind a get/set property that stores and returns it unchanged. Unlike the other classes in this
 * namespace, it has no ClefComposant and no id_classement_champs. Nothing in it therefore ties a
 * record to a component or gives it a position in a sort.
 */
using Garvedex;
using MySql.Data.MySqlClient;
using RalsaLin.DAO;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_LogDec_General
    {
        private string _Diag;
        private string _Conclusion;
        private string _Pers;
        private string _Obs;
        /// <summary>
        /// The four Combo1 fields are independent strings with no shared index or collection. Code
        /// that handles them as a group has to reach each property by name.
        /// </summary>
        private string _Combo1_0;
        private string _Combo1_1;
        private string _Combo1_2;
        private string _Combo1_3;
        /// <summary>
        /// Compt is text, not a number. Any counting or arithmetic on it needs parsing and a
        /// fallback for null or non-numeric values.
        /// </summary>
        private string _Compt;
        private string _Text2;
        /// <summary>
        /// The four dem fields are separate strings with no format checks. Each one starts as null
        /// and then keeps exactly what was assigned, including leading zeros or surrounding spaces.
        /// </summary>
        private string _demNom;
        private string _demAdr;
        private string _demVille;
        private string _demCP;

        //**********************************************************
        //* Constructeur par défaut
        //**********************************************************
        public C_Z_LogDec_General(){} 

        //**********************************************************
        //* PROPRIETES
        //**********************************************************
        #region GETTER & SETTER
        public string Conclusion
        {
            get { return _Conclusion; }
            set { _Conclusion = value; }
        }
        public string Diag
        {
            get { return _Diag; }
            set { _Diag = value; }
        }
        public string Pers
        {
            get { return _Pers; }
            set { _Pers = value; }
        }
        public string Obs
        {
            get { return _Obs; }
            set { _Obs = value; }
        }
        public string Combo1_0
        {
            get { return _Combo1_0; }
            set { _Combo1_0 = value; }
        }
        public string Combo1_1
        {
            get { return _Combo1_1; }
            set { _Combo1_1 = value; }
        }
        public string Combo1_2
        {
            get { return _Combo1_2; }
            set { _Combo1_2 = value; }
        }
        public string Combo1_3
        {
            get { return _Combo1_3; }
            set { _Combo1_3 = value; }
        }
        public string Compt
        {
            get { return _Compt; }
            set { _Compt = value; }
        }
        public string Text2
        {
            get { return _Text2; }
            set { _Text2 = value; }
        }
        public string demNom
        {
            get { return _demNom; }
            set { _demNom = value; }
        }
        public string demAdr
        {
            get { return _demAdr; }
            set { _demAdr = value; }
        }
        public string demVille
        {
            get { return _demVille; }
            set { _demVille = value; }
        }
        public string demCP
        {
            get { return _demCP; }
            set { _demCP = value; }
        }
        #endregion
    }
}
