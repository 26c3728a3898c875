/*
 * Keeps a process-wide list of C_General_InfoMeteo items, which General_InfoMeteo creates empty on
 * first read. General_InfoMeteo_Sans_Creation returns the field untouched, so it gives null until
 * something builds or assigns the list.
 */
namespace Torlavo.Virtualisation
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Drawing.Drawing2D;
    using System.Drawing.Printing;

    public class Liste_General_InfoMeteo {
        private static List<C_General_InfoMeteo> _General_InfoMeteo;

        public static void Creer_Liste_General_InfoMeteo()
        {
            _General_InfoMeteo = new List<C_General_InfoMeteo>();
                     }

        public static List<C_General_InfoMeteo> General_InfoMeteo
        {
            get
            {
                if (_General_InfoMeteo == null)
                    Creer_Liste_General_InfoMeteo();
                // This line runs on every read, so with nothing added the first read prints
                // "Liste_General_InfoMeteo - m_Compteur 0".
                Console.WriteLine("Liste_General_InfoMeteo - m_Compteur " + _General_InfoMeteo.Count);
                return _General_InfoMeteo;
            }
            set {
                _General_InfoMeteo = value;
            }
        }

        public static List<C_General_InfoMeteo> General_InfoMeteo_Sans_Creation
        {
            get {
                return _General_InfoMeteo;
                }
            set {
                _General_InfoMeteo = value;
            }
        }
    }
}
