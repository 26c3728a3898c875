using Serilog;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Used by C_Sauvegarde_Base_Centrale: an event of
    /// the service workshop (its type, module and text), written to the program's log (Mdl_Debug's
    /// Serilog file).
    /// </summary>
    public static class C_EvenementLog
    {
        public static void EcrireDansFichierLogSQL_atelier_service(string type, string module = "", string evenement = "")
        {
            Log.Information("[{Type}] {Module} : {Evenement}", type, module, evenement);
        }
    }
}
