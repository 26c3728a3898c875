using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Runtime.CompilerServices;

namespace PelneLix;

[StandardModule]
internal sealed class ModuleMain
{
    /// <summary>
    /// Windows Forms and the common dialogs need a single-threaded apartment on the entry thread.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    [STAThread]
    internal static void Main(string[] arg)
    {
        // Any exception from setup or the run is caught and dropped, so a failure ends the process
        // with no message.
        try
        {
            // Set before the run starts so the key is in place for everything it calls.
            Torlavo.Fonction_Communes.C__Run_Module_fonction_communes.C__Run_Clef_TORLAVO_fonctions.Clef_TORLAVO = "<LICENSE_KEY>";
            Main_ODM_Dll_tr(arg);
        }
        catch (Exception)
        {
        }
    }

    /// <summary>The mission-order module's start: Windows Forms set up, then the program's run.</summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static void Main_ODM_Dll_tr(string[] arg)
    {
        System.Windows.Forms.Application.EnableVisualStyles();
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(false);
        Main_tr(arg);
    }

    /// <summary>Opens the mission order of the dossier named first on the command line.</summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private static void Main_tr(string[] arg)
    {
        var formulaire = new Torlavo.Odm.Frm_Ordre_de_Mission();
        formulaire.id_dossier_a_ouvrir = arg.Length > 0 ? arg[0] : "";
        System.Windows.Forms.Application.Run(formulaire);
    }
}
