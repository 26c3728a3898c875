/*
 * Holds one record of text values, each kept in a private string field behind a one-line get/set
 * property that stores whatever it is given, null and empty included. No defaults are set, so
 * unassigned values read as null, and no property parses or converts, leaving any numeric use to
 * the calling code.
 */
#region Espace de noms
using System.Xml.Serialization;
using System.Drawing.Imaging;
using System.Windows.Forms;
#endregion
namespace Torlavo.mDPE
{
    internal class C_Neuf_2012_parois_vitrees
    {
        private string _name;

        private string _type_paroi;

        private string _type_protection;

        private string _type_vitrage;

        private string _type_menuiserie;

        private string _Ug_vitrage;

        /// <summary>
        /// _origine_donnee_Ug and _origine_donnee_Uw sit beside the values they follow but are set
        /// separately; changing _Ug_vitrage or _Uw leaves its origine field as it was.
        /// </summary>
        private string _origine_donnee_Ug;

        private string _Uw;

        private string _origine_donnee_Uw;

        private string _Sw;

        private string _Tlw;

        private string _donnant;

        public string name{get{ return _name; }set{ _name = value; }}

        public string type_paroi{get{ return _type_paroi; }set{ _type_paroi = value; }}

        public string type_protection{get{ return _type_protection; }set{ _type_protection = value; }}

        public string type_vitrage{get{ return _type_vitrage; }set{ _type_vitrage = value; }}

        public string type_menuiserie{get{ return _type_menuiserie; }set{ _type_menuiserie = value; }}

        public string Ug_vitrage{get{ return _Ug_vitrage; }set{ _Ug_vitrage = value; }}

        public string origine_donnee_Ug{get{ return _origine_donnee_Ug; }set{ _origine_donnee_Ug = value; }}

        public string Uw{get{ return _Uw; }set{ _Uw = value; }}

        public string origine_donnee_Uw{get{ return _origine_donnee_Uw; }set{ _origine_donnee_Uw = value; }}

        public string Sw{get{ return _Sw; }set{ _Sw = value; }}

        public string Tlw{get{ return _Tlw; }set{ _Tlw = value; }}

        public string donnant{get{ return _donnant; }set{ _donnant = value; }}
    }
}
