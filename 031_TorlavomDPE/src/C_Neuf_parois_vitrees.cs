/*
 * Holds one record of text values, each a private string behind a pass-through property; nothing
 * is validated, converted or defaulted, so unset fields read as null. Several names match those in
 * C_Neuf_parois_opaques, but the two classes share no base type, so moving data between them means
 * copying property by property.
 */
#region Espace de noms
using System.Xml.Serialization;
using System.Drawing.Imaging;
using System.Windows.Forms;
#endregion
namespace Torlavo.mDPE
{
    internal class C_Neuf_parois_vitrees
    {
        private string _code;

        private string _fermeture;

        private string _Ug_vitrage;

        private string _surface_totale;

        private string _type_menuiserie;

        private string _origine_donnee;

        /// <summary>
        /// _U_paroi_vitree, _poids_relatif and _U_ref are stored as given; this class does not work
        /// any of them out from _surface_totale or _Ug_vitrage.
        /// </summary>
        private string _U_paroi_vitree;

        private string _poids_relatif;

        private string _U_ref;

        public string code{get{ return _code; }set{ _code = value; }}

        public string fermeture{get{ return _fermeture; }set{ _fermeture = value; }}

        public string Ug_vitrage{get{ return _Ug_vitrage; }set{ _Ug_vitrage = value; }}

        public string surface_totale{get{ return _surface_totale; }set{ _surface_totale = value; }}

        public string type_menuiserie{get{ return _type_menuiserie; }set{ _type_menuiserie = value; }}

        public string origine_donnee{get{ return _origine_donnee; }set{ _origine_donnee = value; }}

        public string U_paroi_vitree{get{ return _U_paroi_vitree; }set{ _U_paroi_vitree = value; }}

        public string poids_relatif{get{ return _poids_relatif; }set{ _poids_relatif = value; }}

        public string U_ref{get{ return _U_ref; }set{ _U_ref = value; }}
    }
}
