/*
 * Holds one test measurement record as a plain mutable object: two string keys, an integer
 * measurement number and two double readings. Each value sits behind a get/set property that
 * stores and returns it unchanged. Nothing here computes, checks or loads a value; the code that
 * fills and reads these properties decides what they mean and in what order they are set.
 */
using Garvedex;
using MySql.Data.MySqlClient;
using RalsaLin.DAO;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_INFILT_AD_ESSAIDebitNul
    {
        private string _ClefComposant;
        private string _ClefEssai;
        private int _NumMesure;
        /// <summary>
        /// Both doubles start at 0.0 when unset, so any reader sees an unassigned reading as a
        /// measured zero.
        /// </summary>
        private double _AvantMesure;
        private double _ApresMesure;
        private string _id_classement_champs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        //**********************************************************
        //* Constructeur par défaut
        //**********************************************************
        public C_Z_INFILT_AD_ESSAIDebitNul() { }

        //**********************************************************
        //* PROPRIETES
        //**********************************************************
        #region GETTER & SETTER
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string ClefEssai
        {
            get { return _ClefEssai; }
            set { _ClefEssai = value; }
        }
        public int NumMesure
        {
            get { return _NumMesure; }
            set { _NumMesure = value; }
        }
        public double AvantMesure
        {
            get { return _AvantMesure; }
            set { _AvantMesure = value; }
        }
        public double ApresMesure
        {
            get { return _ApresMesure; }
            set { _ApresMesure = value; }
        }

        #endregion
    }
}
