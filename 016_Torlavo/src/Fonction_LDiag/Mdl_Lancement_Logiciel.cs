/*
 * Holds one launch check on how many instances may run. It returns true for any arguments, so no
 * process is inspected or ended, and Quitter_Logiciel never makes the program exit from here.
 */
using System.Management;
using System.Windows.Forms;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using Microsoft.Win32;
using Microsoft.SqlServer.Server;
using Torlavo.VisualSetup;
using Torlavo.Fonction_Communes;
using Process = System.Diagnostics.Process;
using System.Runtime.CompilerServices;
using System.Runtime.Remoting.Messaging;
using System.Management.Instrumentation;
using System.Security.Principal;
using System.CodeDom;
using System.Diagnostics.CodeAnalysis;

namespace Torlavo.Fonction_LDiag
{
    [StandardModule]
    public sealed class Mdl_Lancement_Logiciel
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Verifier_Lancement_application_autorisee_instences(bool Quitter_Logiciel, string _message_infoamrtion, int Nb_Process_autorises_avec_ou_sans__mode_TSE, bool KillProcessButNotThisOne)
        {
            return true;
        }
    }
}
