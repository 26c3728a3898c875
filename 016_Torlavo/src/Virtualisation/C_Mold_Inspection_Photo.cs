/*
 * Holds three strings, @ref, ColoredButton and Description, each starting empty rather than null;
 * here @ref is a string, whereas the criteria row stores @ref as an Int64.
 */
namespace Torlavo.Virtualisation
{
    public class C_Mold_Inspection_Photo
    {
        private string _ref = "";
        private string _ColoredButton = "";
        private string _Description = "";

        public C_Mold_Inspection_Photo() { }

        public string @ref
        {
            get { return _ref; }
            set { _ref = value; }
        }

        public string ColoredButton
        {
            get { return _ColoredButton; }
            set { _ColoredButton = value; }
        }

        public string Description
        {
            get { return _Description; }
            set { _Description = value; }
        }
    }
}
