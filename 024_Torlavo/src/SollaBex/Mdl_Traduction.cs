/*
 * Sets the waiting window's title and message from the global C_Langues_Logiciel.Langue_Programme,
 * not from the argument given to Frm_Patienter.Traduction. English and Spanish get their own
 * message, any other language gets French, and the title is the same in every branch.
 */
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SollaBex
{
    [StandardModule]
    internal sealed class Mdl_Traduction
    {
        /// <summary>
        /// _Frm is a ref parameter, so callers must pass a variable; Frm_Patienter.Traduction
        /// copies this into a local first for that reason.
        /// </summary>
        internal static void Traduction_Frm_Patienter(ref Frm_Patienter _Frm)
        {
            if (Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme == Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Anglais)
            {
                _Frm.Text = "TORLAVO Action Cloud";
                _Frm.Label1.Text = "Please wait...";
            }
            else if (Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme == Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Espagnol)
            {
                _Frm.Text = "TORLAVO Action Cloud";
                _Frm.Label1.Text = "Espere, por favor...";
            }
            else
            {
                // Any other language falls back to French.
                _Frm.Text = "TORLAVO Action Cloud";
                _Frm.Label1.Text = "Veuillez patienter...";
            }
        }
    }
}
