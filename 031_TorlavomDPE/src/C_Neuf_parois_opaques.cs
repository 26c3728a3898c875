/*
 * Holds one record of text values, each a private string exposed through a pass-through property
 * with no checks or conversion, and each starting as null. Related values such as _surface_totale
 * and _poids_relatif are stored side by side, and none is computed from the others here.
 */
#region Espace de noms
using System.Xml.Serialization;
using System.Drawing.Imaging;
using System.Windows.Forms;
#endregion
namespace Torlavo.mDPE
{
    internal class C_Neuf_parois_opaques
    {
        private string _liste_type;

        private string _libelle_paroi;

        private string _epaisseur_isolant;

        private string _resistance_thermique_isolant;

        /// <summary>
        /// A single origine_donnee covers the whole record, unlike the separate per-value origine
        /// fields in C_Neuf_2012_parois_vitrees.
        /// </summary>
        private string _origine_donnee;

        private string _surface_totale;

        private string _U_paroi;

        private string _poids_relatif;

        private string _U_ref;

        public string liste_type{get{ return _liste_type; }set{ _liste_type = value; }}

        public string libelle_paroi{get{ return _libelle_paroi; }set{ _libelle_paroi = value; }}

        public string epaisseur_isolant{get{ return _epaisseur_isolant; }set{ _epaisseur_isolant = value; }}

        public string resistance_thermique_isolant{get{ return _resistance_thermique_isolant; }set{ _resistance_thermique_isolant = value; }}

        public string origine_donnee{get{ return _origine_donnee; }set{ _origine_donnee = value; }}

        public string surface_totale{get{ return _surface_totale; }set{ _surface_totale = value; }}

        public string U_paroi{get{ return _U_paroi; }set{ _U_paroi = value; }}

        public string poids_relatif{get{ return _poids_relatif; }set{ _poids_relatif = value; }}

        public string U_ref{get{ return _U_ref; }set{ _U_ref = value; }}
    }
}
