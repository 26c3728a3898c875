/*
 * Holds three strings for one entry of Liste_Home_Inspection_Hin_Photo; all three stay null until
 * set.
 */
namespace Torlavo.Virtualisation
{
    using System.Windows.Forms;
    using System.Drawing.Drawing2D;
    using System.Drawing.Printing;

    public class C_Home_Inspection_Hin_Photo {
        private string _ref;
        private string _ColoredButton;
        private string _Description;
        /// <summary>
        /// The @ prefix lets the keyword ref serve as a property name, so callers write item.@ref.
        /// </summary>
        public string @ref { get { return _ref; } set { _ref = value; } }
public string ColoredButton { get { return _ColoredButton; } set { _ColoredButton = value; } }
public string Description { get { return _Description; } set { _Description = value; } }
    }
}
