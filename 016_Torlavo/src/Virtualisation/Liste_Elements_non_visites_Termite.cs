/*
 * Keeps two static lists of C_Elements_non_visites, the same record type used by the Amiante
 * holder.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Elements_non_visites_Termite
    {
        private static List<C_Elements_non_visites> _Elements_non_visites_termite;

        public Liste_Elements_non_visites_Termite()
        {
        }

        public static void Creer_Liste_Elements_non_visites_termite()
        {
        }

        /// <summary>
        /// Null until assigned; changes here are seen by all readers.
        /// </summary>
        public static List<C_Elements_non_visites> Elements_non_visites_termite { get; set; }

        public static List<C_Elements_non_visites> Elements_non_visites_Termite_SansCreation { get; set; }


    }
}
