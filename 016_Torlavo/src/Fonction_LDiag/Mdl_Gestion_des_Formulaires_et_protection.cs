/*
 * Declares the form-protection, language and admin-password entry points, and each body is either
 * empty or returns a constant. Both admin password checks and the early-access check report true.
 * The two _tr helpers return null, and the random-number helper returns 0. The form and language
 * routines return without changing anything.
 */
using System.Data;
using System.Windows.Forms;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json;
using Fn_LDIAG;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.FileIO;
using MySql.Data.MySqlClient;
using VIBlend.WinForms.Controls;
using LorbeNex;
using Microsoft.Web.WebView2.WinForms;
using Newtonsoft.Json.Linq;
using Microsoft.Web.WebView2.Core;
using Torlavo.Fonction_Communes;
using Microsoft.Win32;
using Torlavo.Analyse_Fenetres_Communes;
using DataTable = System.Data.DataTable;
using Torlavo.VisualSetup;
using LicIA_UI;

namespace Torlavo.Fonction_LDiag
{
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class Mdl_Gestion_des_Formulaires_et_protection
    {
        /// <summary>
        /// Both overloads, one for a whole form and one for a single control, leave it unchanged
        /// whatever the flags are.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Gestion_Formulaire_et_protection(ref global::System.Windows.Forms.Form frm, bool Mode_Debug_possible, bool Protection, bool ClavierMouseDown, bool Icone)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Gestion_Formulaire_et_protection(ref global::System.Windows.Forms.Control ctrl, bool Neant_1, bool Protection, bool ClavierMouseDown, bool Neant_2)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void _Frm_KeyDown(object sender, KeyEventArgs e)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Verification_Langue_logiciel(string _Rep_TORLAVO_DIAG = "")
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Changer_Langue_logiciel()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Teste_MDP_Mode_Respondable_Admin_tr(int Numero_aleatoire)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Teste_MDP_Mode_Respondable_Admin()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Teste_MDP_Mode_Respondable_AdminParametres_tr(int Numero_aleatoire, bool DemandeMDPTemporaire)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Teste_MDP_Mode_Respondable_AdminParametres()
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int Nombre_Aleatoire(int AMini, int AMaxi)
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Teste_MDP_ouvrir_fenetre_Codes()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Verifier_fonction_en_avant_premiere(string Nom_du_Bouton)
        {
            return true;
        }

        private static string _dernier_test = "";

        private static int _dernier_numeroaleatoire = 0;

        private static string _dernier_testadmin = "";

        private static double _dernier_testadmin_Timer = 0d;
    }
}
