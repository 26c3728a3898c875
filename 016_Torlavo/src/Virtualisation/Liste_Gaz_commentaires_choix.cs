/*
 * Builds a shared static list of room names, keyed by room code, as C_Gaz_commentaires_choix
 * entries once Creer_Liste_Gaz_commentaires_choix is called. Both static properties read and write
 * one field, so setting either changes what the other returns, and neither creates the list.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Gaz_commentaires_choix
    {
        private static List<C_Gaz_commentaires_choix> _Gaz_commentaires_choix;

        public static List<C_Gaz_commentaires_choix> Gaz_commentaires_choix { get => _Gaz_commentaires_choix; set => _Gaz_commentaires_choix = value; }

        public static List<C_Gaz_commentaires_choix> Gaz_commentaires_choix_SansCreation { get => _Gaz_commentaires_choix; set => _Gaz_commentaires_choix = value; }

        public Liste_Gaz_commentaires_choix()
        {
        }

        /// <summary>
        /// Starts from a new list on each call, discarding any earlier list and its edits.
        /// </summary>
        public static void Creer_Liste_Gaz_commentaires_choix()
        {
            Gaz_commentaires_choix= new List<C_Gaz_commentaires_choix>();
            // Codes are sparse and not in label order: "10" for Cuisine, "22" to "26" for Chambre
            // 2 to 6, and Chambre 1 later at "28". Look entries up by refPieces, not by index.
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("10", "Cuisine"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("11", "Salle de bain-salle d'eau"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("14", "WC"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("16", "Local chauffage"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("22", "Chambre 2"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("23", "Chambre 3"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("24", "Chambre 4"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("25", "Chambre 5"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("26", "Chambre 6"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("27", "Bureau"));
            // This entry follows "Bureau", so list order shows Chambre 2 to 6 before Chambre 1.
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("28", "Chambre 1"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("30", "Cave"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("32", "Grenier"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("34", "Séjour"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("42", "Salle à manger"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("58", "Séjour-salon"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("66", "Studio"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("68", "Salon"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("70", "Arrière cuisine"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("74", "Salle de jeux"));
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("76", "Salle de langue"));

            // Kept last as the catch-all entry, with the highest code, "95".
            Gaz_commentaires_choix.Add(new C_Gaz_commentaires_choix("95", "Autres pièces"));

        }

    }

}
