/*
 * Holds one record of eight string values, each behind a plain get/set property, with no sort
 * helper and no validation of what is assigned.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_Reperage
    {
        /// <summary>
        /// All fields start as an empty string, so an unset property reads as "" rather than null.
        /// </summary>
        private string _id = string.Empty;
        private string _zone = string.Empty;
        private string _index = string.Empty;
        /// <summary>
        /// check1 to check4 are strings, not booleans, so any value can be stored and code that
        /// reads them must compare text.
        /// </summary>
        private string _check1 = string.Empty;
        private string _check2 = string.Empty;
        private string _check3 = string.Empty;
        private string _check4 = string.Empty;
        private string _commentaires = string.Empty;


        public string id
        {
            set { _id = value; }
            get { return _id; }
        }

        public string zone
        {
            set { _zone = value; }
            get { return _zone; }
        }

        public string index
        {
            set { _index = value; }
            get { return _index; }
        }

        public string check1
        {
            set { _check1 = value; }
            get { return _check1; }
        }

        public string check2
        {
            set { _check2 = value; }
            get { return _check2; }
        }

        public string check3
        {
            set { _check3 = value; }
            get { return _check3; }
        }

        public string check4
        {
            set { _check4 = value; }
            get { return _check4; }
        }

        public string commentaires
        {
            set { _commentaires = value; }
            get { return _commentaires; }
        }
    }

}
