/*
 * Holds the general, per-component part of a test record as a plain object: a component key, a
 * sort-order string and six other text values. Each value sits behind a get/set property that
 * stores and returns it unchanged.
 */
using Garvedex;
using MySql.Data.MySqlClient;
using RalsaLin.DAO;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_INFILT_A_General
    {
        /// <summary>
        /// Every field is a string that defaults to null, and no property checks, trims or converts
        /// what it is given.
        /// </summary>
        private string _id_classement_champs;
        private string _ClefComposant;
        /// <summary>
        /// Q4Pacombine and Alpha are stored as text like the rest. Any numeric use means the
        /// reading code must parse them and handle null or empty values.
        /// </summary>
        private string _Q4Pacombine;
        private string _TypeOperation;
        private string _Usage;
        private string _ImpressionEtoile;
        private string _Alpha;
        private string _Conclusion;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        //**********************************************************
        //* Constructeur par défaut
        //**********************************************************
        public C_Z_INFILT_A_General() { }
        
        //**********************************************************
        //* PROPRIETES
        //**********************************************************
        #region GETTER & SETTER
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string Q4Pacombine
        {
            get { return _Q4Pacombine; }
            set { _Q4Pacombine = value; }
        }
        public string TypeOperation
        {
            get { return _TypeOperation; }
            set { _TypeOperation = value; }
        }
        public string Usage
        {
            get { return _Usage; }
            set { _Usage = value; }
        }
        public string ImpressionEtoile
        {
            get { return _ImpressionEtoile; }
            set { _ImpressionEtoile = value; }
        }
        public string Alpha
        {
            get { return _Alpha; }
            set { _Alpha = value; }
        }
        /// <summary>
        /// Conclusion is set on its own; nothing here derives it from the other fields.
        /// </summary>
        public string Conclusion
        {
            get { return _Conclusion; }
            set { _Conclusion = value; }
        }
        #endregion
    }
}
