/*
 * Holds one record as two strings, a reference and a name, each kept in a private backing field
 * and exposed through a property.
 */
namespace Torlavo.Virtualisation
{
    public class C_CREP_Mission_Occupant
    {
        private string _ref_parties, _NomParties;

        public C_CREP_Mission_Occupant()
        {

        }

        /// <summary>
        /// Sets only the name, through its property; ref_parties stays null until it is assigned.
        /// </summary>
        public C_CREP_Mission_Occupant(string __NomParties)
        {

            NomParties = __NomParties;
        }

        public string ref_parties { get { return _ref_parties; } set { _ref_parties = value; } }
        public string NomParties { get { return _NomParties; } set { _NomParties = value; } }


    }
}
