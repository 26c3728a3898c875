/*
 * Holds a Rensanor identifier and its contact data as two public, mutable string fields.
 */
using System.Windows.Forms;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    public class C_Contacts_Rensanor
    {
        public string Id_Rensanor;
        public string DATA_contact_Rensanor;
    }
}
