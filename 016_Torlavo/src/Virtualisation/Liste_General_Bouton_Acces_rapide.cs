/*
 * Builds a shared static list of quick-access buttons, each with a code, a label and a colour
 * name, once Creer_Liste_General_Bouton_Acces_rapide runs; both properties share one field.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_General_Bouton_Acces_rapide
    {
        private static List<C_General_Bouton_Acces_rapide> _General_Bouton_Acces_rapide;

        public static List<C_General_Bouton_Acces_rapide> General_Bouton_Acces_rapide { get => _General_Bouton_Acces_rapide; set => _General_Bouton_Acces_rapide = value; }

        public static List<C_General_Bouton_Acces_rapide> General_Bouton_Acces_rapide_SansCreation { get => _General_Bouton_Acces_rapide; set => _General_Bouton_Acces_rapide = value; }

        public Liste_General_Bouton_Acces_rapide()
        {
        }

        /// <summary>
        /// Replaces any existing list, so entries or colours changed elsewhere revert to these
        /// five.
        /// </summary>
        public static void Creer_Liste_General_Bouton_Acces_rapide()
        {
            General_Bouton_Acces_rapide= new List<C_General_Bouton_Acces_rapide>();
            // Every entry uses the same colour, "salmon"; giving a button its own colour only
            // needs a change to the third argument.
            General_Bouton_Acces_rapide.Add(new C_General_Bouton_Acces_rapide("1", "Chauffe-eau", "salmon"));
            General_Bouton_Acces_rapide.Add(new C_General_Bouton_Acces_rapide("2", "Radiateurs", "salmon"));
            General_Bouton_Acces_rapide.Add(new C_General_Bouton_Acces_rapide("3", "Portes fenêtres", "salmon"));
            General_Bouton_Acces_rapide.Add(new C_General_Bouton_Acces_rapide("4", "Étanchéité", "salmon"));
            General_Bouton_Acces_rapide.Add(new C_General_Bouton_Acces_rapide("5", "Planchers", "salmon"));

        }

    }
}
