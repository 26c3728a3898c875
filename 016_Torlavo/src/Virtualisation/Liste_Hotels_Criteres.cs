/*
 * Exposes a single static list of C_Hotels_Criteres shared by every caller. Nothing here assigns
 * it, so it reads null until code sets the Hotels_Criteres property.
 */
using System.Collections.Generic;
using RalsaLin.DAO;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotels_Criteres {
    
        private static List<C_Hotels_Criteres> _Hotels_Criteres;

        public static List<C_Hotels_Criteres> Hotels_Criteres {
            get {return _Hotels_Criteres;}
            set {_Hotels_Criteres = value;}
        }

        public Liste_Hotels_Criteres() {
        }

        public static void Creer_Liste_Hotels_Criteres() {

        }
    }
}
