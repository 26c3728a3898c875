using System;
using System.Security.Principal;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic.Devices;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Le système du poste tel qu'une demande de support le décrit : version, mémoire, processeur et
    /// droits d'administrateur (asked by 013's FrmDemandeModification).
    /// </summary>
    [StandardModule]
    public sealed class Mdl_Operation_Systeme
    {
        public static string Fn_Version_Windows()
        {
            return Environment.OSVersion.VersionString + (Environment.Is64BitOperatingSystem ? " 64 bits" : " 32 bits");
        }

        /// <summary>La mémoire vive du poste, en Go arrondis au dixième.</summary>
        public static double Fn_Version_Windows_RAM()
        {
            return Math.Round(new ComputerInfo().TotalPhysicalMemory / 1073741824d, 1);
        }

        public static string Fn_Version_Windows_CPU()
        {
            string processeur = Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER");
            return (string.IsNullOrEmpty(processeur) ? "" : processeur + ", ") + Environment.ProcessorCount + " cœurs";
        }

        /// <summary>1 quand le programme tourne avec les droits d'administrateur, sinon 0.</summary>
        public static int Fn_Version_IS_Admin()
        {
            return new WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator) ? 1 : 0;
        }
    }
}
