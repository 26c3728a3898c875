/*
 * Defines a record of refPieces and Nom strings, and a holder class with two static lists of those
 * records. The lists are distinct auto-properties and both start null.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    public class C_Elec_commentaires_choix
    {
        private string _refPieces ;
        private string _Nom ;
        /// <summary>
        /// Leaves refPieces and Nom null.
        /// </summary>
        public C_Elec_commentaires_choix()
        {
        }
        public C_Elec_commentaires_choix(string __refPieces, string __Nom )
        {
        }

        public string refPieces { get; set; }

        public string Nom { get; set; }
    }

    public class Liste_Elec_commentaires_choix
    {
        private static List<C_Elec_commentaires_choix> _Elec_commentaires_choix ;
        public Liste_Elec_commentaires_choix()
        {
        }
        public static void Creer_Liste_Elec_commentaires_choix()
        {
        }

        /// <summary>
        /// Shared by every reader, so replacing the list affects all later access.
        /// </summary>
        public static List<C_Elec_commentaires_choix> Elec_commentaires_choix { get; set; }

        public static List<C_Elec_commentaires_choix> Elec_commentaires_choix_SansCreation { get; set; }
    }
}
