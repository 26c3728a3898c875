/*
 * Exposes one shared static list of C_Hotels_RL_Criteres. The setter stores the caller's list
 * itself, so later changes the caller makes to it are seen by every reader.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_Hotels_RL_Criteres {
    
        private static List<C_Hotels_RL_Criteres> _Hotels_RL_Criteres;

        public static List<C_Hotels_RL_Criteres> Hotels_RL_Criteres {
            get {return _Hotels_RL_Criteres;}
            set {_Hotels_RL_Criteres = value;}
        }

        public Liste_Hotels_RL_Criteres() {
        }

        public static void Creer_Liste_Hotels_RL_Criteres() {

        }

    } //Fin public class Liste_Hotels_RL_Criteres
}
