/*
 * Re-exposes module code constants from C_Constantes_Module under shorter field names, each field
 * dropping the Const_ prefix of the value it copies. Every value is read once when the class is
 * first initialised. The fields are public, static and writable, so a reassignment here does not
 * change C_Constantes_Module but is seen by all later readers of this class.
 */
using Microsoft.VisualBasic;

using System.Windows.Forms;

using Torlavo.EasterEgg;
using Torlavo.Fonction_Communes;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
    public class C_Modules_Code_3Chr
    {
        /// <summary>
        /// Field names and source names match one to one, as with DPE from Const_DPE. Adding a
        /// module code therefore means adding the Const_ value first and then a field here with the
        /// same suffix.
        /// </summary>
        public static string DPE = C_Constantes_Module.Const_DPE;
        public static string Loi = C_Constantes_Module.Const_Loi;
        public static string Gaz = C_Constantes_Module.Const_Gaz;
        public static string Plo = C_Constantes_Module.Const_Plo;
        public static string PbT = C_Constantes_Module.Const_PbT;
        public static string Ami = C_Constantes_Module.Const_Ami;
        public static string HAP = C_Constantes_Module.Const_HAP;
        /// <summary>
        /// The Ami entries and the later HomInp entries form families sharing a stem; each member
        /// is copied from its own Const_ value and is not derived from the base one.
        /// </summary>
        public static string Ami_Strategie = C_Constantes_Module.Const_Ami_Strategie;
        public static string Ami_A = C_Constantes_Module.Const_Ami_A;
        public static string Ami_AB = C_Constantes_Module.Const_Ami_AB;
        public static string AmT = C_Constantes_Module.Const_AmT;
        public static string AmE = C_Constantes_Module.Const_AmE;
        public static string AmH = C_Constantes_Module.Const_AmH;
        public static string Ele = C_Constantes_Module.Const_Ele;
        public static string Ter = C_Constantes_Module.Const_Ter;
        public static string Ass = C_Constantes_Module.Const_Ass;
        public static string Pis = C_Constantes_Module.Const_Pis;
        public static string ERN = C_Constantes_Module.Const_ERN;
        public static string Asc = C_Constantes_Module.Const_Asc;
        public static string PTZ = C_Constantes_Module.Const_PTZ;
        public static string SRU = C_Constantes_Module.Const_SRU;
        public static string Rob = C_Constantes_Module.Const_Rob;
        public static string Eta = C_Constantes_Module.Const_Eta;
        public static string Rad = C_Constantes_Module.Const_Rad;
        public static string Inc = C_Constantes_Module.Const_Inc;
        public static string Han = C_Constantes_Module.Const_Han;
        public static string PbE = C_Constantes_Module.Const_PbE;
        public static string Tan = C_Constantes_Module.Const_Tan;
        public static string Ris = C_Constantes_Module.Const_Ris;
        public static string Cli = C_Constantes_Module.Const_Cli;
        public static string CTE = C_Constantes_Module.Const_CTE;
        public static string CTG = C_Constantes_Module.Const_CTG;
        public static string CTL = C_Constantes_Module.Const_CTL;
        public static string Log = C_Constantes_Module.Const_Log;
        public static string Hot = C_Constantes_Module.Const_Hot;
        public static string DPN = C_Constantes_Module.Const_DPN;
        public static string Inf = C_Constantes_Module.Const_Inf;
        public static string Dch = C_Constantes_Module.Const_Dch;
        public static string Mit = C_Constantes_Module.Const_Mit;
        public static string HomInp = C_Constantes_Module.Const_HomInp;
        public static string HomInp_4PT = C_Constantes_Module.Const_HomInp_4PT;
        public static string HomInp_Wind = C_Constantes_Module.Const_HomInp_Wind;
        public static string HomInp_Mold = C_Constantes_Module.Const_HomInp_Mold;
        /// <summary>
        /// DSi and PPPT close the list; like the others, they hold whatever C_Constantes_Module
        /// held at initialisation.
        /// </summary>
        public static string DSi = C_Constantes_Module.Const_DSi;
        public static string PPPT = C_Constantes_Module.Const_PPPT;
    }
}
