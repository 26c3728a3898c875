/*
 * Gives fixed integer positions names through public static int fields; the values run 0, then 5
 * to 19, then 21 to 24, so 1 to 4 and 20 have no name here.
 */
using Microsoft.VisualBasic;

using System.Windows.Forms;

using Torlavo.EasterEgg;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public class C_Conclusions_Index
    {
        /// <summary>
        /// These fields are static but neither const nor readonly, so any code can reassign them
        /// and every later read sees the new value.
        /// </summary>
        public static int Parasites = 0;
        public static int Carrez = 5;
        public static int Amiante = 6;
        public static int Termites = 7;
        public static int DPE = 8;
        public static int CREP = 9;
        public static int Gaz = 10;
        public static int PTZ = 11;
        public static int ERNT = 12;
        public static int Ass = 13;
        public static int Pisc = 14;
        public static int DTG = 15;
        public static int Radon = 16;
        public static int Asc = 17;
        public static int Elec = 18;
        public static int CertifHabilitabilite = 19;
        public static int EDL = 21;
        public static int Incendie = 22;
        public static int Han_Diag = 23;
        public static int PbEau = 24;
    }
}
