/*
 * Holds a pair of strings, an id and a backoffice value. Both can be set through the properties or
 * at once through the two-argument constructor; the parameterless constructor leaves both null.
 */
namespace Torlavo.Virtualisation
{
    public class C_Donnees_backoffice
    {
        private string _id;
        public string id
        {
            get { return _id; }
            set { _id = value; }
        }
        private string _backoffice;
        public string backoffice
        {
            get { return _backoffice; }
            set { _backoffice = value; }
        }
        public C_Donnees_backoffice()
        {
        }
        public C_Donnees_backoffice(string __id, string __backoffice)
        {
            id = __id;
            backoffice = __backoffice;
        }
    }
}
