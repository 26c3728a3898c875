/*
 * Describes one action entry tied to a component, with a key, a sort string and three text values.
 * A static helper reorders a list of such entries by that sort string.
 */
using System;
using System.Collections.Generic;
using Garvedex;
using MySql.Data.MySqlClient;
using RalsaLin.DAO;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_LogDec_Actions
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Pers;
        private string _Titre;
        private string _Obs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Sorts the caller's list in place by ordinal character comparison, so "10" comes before
        /// "2" and uppercase comes before lowercase. Null keys sort first. List.Sort is unstable,
        /// so entries with equal keys may swap order. An empty or one-item list is left as it is,
        /// and a null list throws.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_LogDec_Actions> _liste)
        {
            _liste.Sort((a, b) => String.Compare(a.id_classement_champs, b.id_classement_champs, StringComparison.Ordinal));
        }

        //**********************************************************
        //* Constructeur par défaut
        //**********************************************************
        public C_Z_LogDec_Actions() { }

        public C_Z_LogDec_Actions (C_Z_LogDec_Actions _C_Z_LogDec_Actions)
        {
        }
            
        //**********************************************************
        //* PROPRIETES
        //**********************************************************
        #region GETTER & SETTER
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string Pers
        {
            get { return _Pers; }
            set { _Pers = value; }
        }
        public string Titre
        {
            get { return _Titre; }
            set { _Titre = value; }
        }
        public string Obs
        {
            get { return _Obs; }
            set { _Obs = value; }
        }
        #endregion
    }
}
