using System;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Debug messages of the common functions, handed on to the program's debug module (Mdl_Debug).
    /// </summary>
    public static class Debogage
    {
        /// <summary>True while the program runs in debug mode.</summary>
        public static bool bDEBUG_MODE => Mdl_Debug.Mode_Programmation_Debug();

        /// <summary>Reports an exception under the code that locates it.</summary>
        public static void Debug_Message_Box(string code, Exception ex)
        {
            Mdl_Debug.Message_erreur(code, ex, 0);
        }

        /// <summary>Writes a debug text under the code that locates it.</summary>
        public static void Debug_Message_Box(string code, string message)
        {
            Mdl_Debug.Ajouter_log_dans_fichier_mode_debug_txt(code + " : " + message);
        }
    }
}
