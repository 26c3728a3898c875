/*
 * Holds two static lists of C_Elements_non_visites, reusing that record type rather than defining
 * its own.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Elements_non_visites_Amiante
    {
        private static List<C_Elements_non_visites> _Elements_non_visites_amiante;

        public Liste_Elements_non_visites_Amiante()
        {
        }

        public static void Creer_Liste_Elements_non_visites_amiante()
        {
        }

        /// <summary>
        /// A separate property from Elements_non_visites; both start null.
        /// </summary>
        public static List<C_Elements_non_visites> Elements_non_visites_amiante { get; set; }

        public static List<C_Elements_non_visites> Elements_non_visites_Amiante_SansCreation { get; set; }
    }
}
