/*
 * Carries a single text value in ValueText, which starts as an empty string rather than null.
 */
namespace Torlavo.Virtualisation
{
    public class C_Mold_Inspection_TypeAnalyse
    {

        private string _ValueText = "";

        public C_Mold_Inspection_TypeAnalyse() { }


        public string ValueText
        {
            get { return _ValueText; }
            set { _ValueText = value; }
        }
    }
}
