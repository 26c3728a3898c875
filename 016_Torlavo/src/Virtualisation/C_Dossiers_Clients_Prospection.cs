/*
 * Records one prospection entry as four strings: its reference, date, details and the reference of
 * a related contact.
 */
namespace Torlavo.Virtualisation
{
    public class C_Dossiers_Clients_Prospection
    {
        private string _ref_prospection;
        public string ref_prospection
        {
            get { return _ref_prospection; }
            set { _ref_prospection = value; }
        }

        private string _date_prospection;

        public string date_prospection
        {
            get { return _date_prospection; }
            set { _date_prospection = value; }
        }
        private string _details_prospection;

        public string details_prospection
        {
            get { return _details_prospection; }
            set { _details_prospection = value; }
        }
        /// <summary>
        /// Only the contact's reference string is kept; no contact object is loaded or checked
        /// here.
        /// </summary>
        private string _ref_contact;

        public string ref_contact
        {
            get { return _ref_contact; }
            set { _ref_contact = value; }
        }
    }
}
