// The other half of Mdl_Gestion_Licence, declared nowhere in the parts: the state of the last check of the
// activation key and its recomputation. A key is accepted only when it equals the key that
// Verifier_Clef_Moteur derives, and none is derived here (see Module1): every key is refused. The licence
// server is not reached from here: TORLAVORenvoyerlaLicence refuses.
using Microsoft.Win32;

namespace Torlavo.Fonction_LDiag
{
    internal partial class Mdl_Gestion_Licence
    {
        private static RegistryKey _Registry;
        private static string _Dernier_Test_Num_Cli_Autorisation_Log_time = "0";
        private static bool _Dernier_Test_Num_Cli_Autorisation_Log = false;

        private static void Verifier_Clef_Activation2(string _Demande_activation, string _Clef_Activation_a_tester, string _Num_Licence_Logiciel, string _Lettre_logiciel_nume_serie, string ClefCryptage)
        {
            string attendue = Verifier_Clef_Moteur(_Num_Licence_Logiciel, _Lettre_logiciel_nume_serie, ClefCryptage);
            _Dernier_Test_Num_Cli_Autorisation_Log = attendue != "" && attendue == _Clef_Activation_a_tester;
        }

        private static bool TORLAVORenvoyerlaLicence(string mot_de_passe, bool afficher) => false;
    }
}
