using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

using System.Windows.Forms;

using static Microsoft.VisualBasic.Conversion;
using static Microsoft.VisualBasic.Interaction;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Ancienne methode pour définir les variables globales du programme
    /// Ces variables globales sont des objets qui sont accessibles de partout
    /// On passait par des variables globales pour permettre à tous les programmes de se transmettre des informations
    /// </summary>

    [StandardModule]
    public sealed class Mdp_Environnement_Logiciel
    {
        /// <summary>
        /// Built once when the type is first used and shared by every form; replacing a reference
        /// here changes it for all readers.
        /// </summary>
        public static C_Variables_programme Ref_Variables_programme = new C_Variables_programme();
        public static C_Configuration Ref_Config = new C_Configuration();
        public static C_Configuration_Var_Parameters Ref_Config_Parameters = new C_Configuration_Var_Parameters();
        internal static DialogResult resultat_message_box = System.Windows.Forms.DialogResult.None;
        /// <summary>
        /// Stored as object so any form can be kept here; callers must cast, and the value is null
        /// until a form assigns it.
        /// </summary>
        public static object FramTerrain_ObjectGLOBAL = null;
        public static object FramLanceurDPE_ObjectGLOBAL = null;
        public static object FramODM_ObjectGLOBAL = null;
        public static object Frm_Gestion_Clients_ObjectGLOBAL = null;
        public static object C_Fonction_Debug_FnCommunnes_Objet = null;
        public static object C_Fonction_Debug_FnLDiag_Objet = null;
    }
}
