/*
 * Carries one measurement row of a test as a plain data object, keyed by a component key, a test
 * key and an integer sequence number. Most readings are kept as strings, so the code that reads
 * them must parse them and deal with empty or malformed text. The eight double fields prefixed
 * Inter hold numeric values alongside them and stay at 0.0 until assigned. Every property passes
 * straight through to its backing field, with no validation, conversion or change notification.
 */
using Garvedex;
using MySql.Data.MySqlClient;
using RalsaLin.DAO;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Z_INFILT_AD_ESSAIMesures
    {
        private string _ClefComposant;
        private string _ClefEssai;
        /// <summary>
        /// This is a plain int, so it starts at 0. Nothing here keeps it unique or ordered across
        /// rows that share the same ClefComposant and ClefEssai.
        /// </summary>
        private int _NumMesureSeq;
        private string _Anneau;
        /// <summary>
        /// The fields from here to _Tolerance are strings that default to null, not to an empty
        /// string. A reader must therefore handle null as well as text that does not parse as a
        /// number.
        /// </summary>
        private string _CoefTEMP_RRP_MC;
        private string _CoefTEMP_RFP_Mn;
        private string _PressionBatCib;
        private string _PressionBatMesure;
        private string _PressionInduite;
        private string _PressionAuVentilateur;
        private string _DebitAirVR;
        private string _DebitAirMesure;
        private string _DebitAirEnveloppe;
        private string _Tolerance;
        /// <summary>
        /// The Inter fields are doubles that default to 0.0, so an unassigned one cannot be told
        /// apart from a computed zero. The class does not derive any of them from the string
        /// readings above.
        /// </summary>
        private double _InterLnAbsPciblMP01P02;
        private double _InterXiMsXPrime;
        private double _InterXiMsXPrimeCarre;
        private double _InterLnVenv;
        private double _InterYiMsYPrime;
        private double _InterYiMsYPrimeCarre;
        private double _InterXiXpcarreYiYpcarre;
        private double _InterXcarre;
        /// <summary>
        /// Like the other strings, this starts as null. C_Z_LogDec_Actions uses a property of the
        /// same name as its ordinal sort key, but nothing in this class sorts on it.
        /// </summary>
        private string _id_classement_champs;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        //**********************************************************
        //* Constructeur par défaut
        //**********************************************************
        public C_Z_INFILT_AD_ESSAIMesures() {} 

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
        public int NumMesureSeq
        {
            get { return _NumMesureSeq; }
            set { _NumMesureSeq = value; }
        }
        public string Anneau
        {
            get { return _Anneau; }
            set { _Anneau = value; }
        }
        public string CoefTEMP_RRP_MC
        {
            get { return _CoefTEMP_RRP_MC; }
            set { _CoefTEMP_RRP_MC = value; }
        }
        public string CoefTEMP_RFP_Mn
        {
            get { return _CoefTEMP_RFP_Mn; }
            set { _CoefTEMP_RFP_Mn = value; }
        }
        public string PressionBatCib
        {
            get { return _PressionBatCib; }
            set { _PressionBatCib = value; }
        }
        public string PressionBatMesure
        {
            get { return _PressionBatMesure; }
            set { _PressionBatMesure = value; }
        }
        public string PressionInduite
        {
            get { return _PressionInduite; }
            set { _PressionInduite = value; }
        }
        public string PressionAuVentilateur
        {
            get { return _PressionAuVentilateur; }
            set { _PressionAuVentilateur = value; }
        }
        public string DebitAirVR
        {
            get { return _DebitAirVR; }
            set { _DebitAirVR = value; }
        }
        public string DebitAirMesure
        {
            get { return _DebitAirMesure; }
            set { _DebitAirMesure = value; }
        }
        public string DebitAirEnveloppe
        {
            get { return _DebitAirEnveloppe; }
            set { _DebitAirEnveloppe = value; }
        }
        public string Tolerance
        {
            get { return _Tolerance; }
            set { _Tolerance = value; }
        }
        public double InterLnAbsPciblMP01P02
        {
            get { return _InterLnAbsPciblMP01P02; }
            set { _InterLnAbsPciblMP01P02 = value; }
        }
        public double InterXiMsXPrime
        {
            get { return _InterXiMsXPrime; }
            set { _InterXiMsXPrime = value; }
        }
        public double InterXiMsXPrimeCarre
        {
            get { return _InterXiMsXPrimeCarre; }
            set { _InterXiMsXPrimeCarre = value; }
        }
        public double InterLnVenv
        {
            get { return _InterLnVenv; }
            set { _InterLnVenv = value; }
        }
        public double InterYiMsYPrime
        {
            get { return _InterYiMsYPrime; }
            set { _InterYiMsYPrime = value; }
        }
        public double InterYiMsYPrimeCarre
        {
            get { return _InterYiMsYPrimeCarre; }
            set { _InterYiMsYPrimeCarre = value; }
        }
        public double InterXiXpcarreYiYpcarre
        {
            get { return _InterXiXpcarreYiYpcarre; }
            set { _InterXiXpcarreYiYpcarre = value; }
        }
        /// <summary>
        /// Setting one Inter value does not update any other, so keeping them consistent with one
        /// another is up to the caller.
        /// </summary>
        public double InterXcarre
        {
            get { return _InterXcarre; }
            set { _InterXcarre = value; }
        }
        #endregion
    }
}
