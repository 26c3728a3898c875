/*
 * Holds one record of five string values, each behind a plain get/set property; values are stored
 * and returned as given.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_Reperage_Avancement
    {
        /// <summary>
        /// Each field starts as "", so an unset property reads as an empty string unless null is
        /// assigned.
        /// </summary>
        private string _id = string.Empty;
        private string _zone = string.Empty;
        private string _index = string.Empty;
        private string _options = string.Empty;
        private string _type_reperage = string.Empty;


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

        public string options
        {
            set { _options = value; }
            get { return _options; }
        }

        public string type_reperage
        {
            set { _type_reperage = value; }
            get { return _type_reperage; }
        }
    }

}
