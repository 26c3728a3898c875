/*
 * Carries one control point of a standard as six strings and serves as the element type of the
 * electricity and gas arrays; every field starts null and nothing here checks or converts values.
 */
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Norme_PT
    {
        
        private string _index;
        private string _type;
        private string _pt_control;
        private string _lbl_annomalie;
        private string _ordre_classement;
        private string _ref_arrete;
        public string index { get { return _index; } set { _index = value; } }
public string type { get { return _type; } set { _type = value; } }
public string pt_control { get { return _pt_control; } set { _pt_control = value; } }
public string lbl_annomalie { get { return _lbl_annomalie; } set { _lbl_annomalie = value; } }
/// <summary>
/// Kept as a string, so sorting on it compares text: "10" comes before "9".
/// </summary>
public string ordre_classement { get { return _ordre_classement; } set { _ordre_classement = value; } }
public string ref_arrete { get { return _ref_arrete; } set { _ref_arrete = value; } }
    }
}
