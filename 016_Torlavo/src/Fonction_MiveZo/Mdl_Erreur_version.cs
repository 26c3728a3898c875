using System.Xml.Serialization;
using Newtonsoft.Json;

namespace Torlavo.Fonction_MiveZo
{
    /// <summary>
    /// Both checks are static and share this class-level state.
    /// </summary>
    public sealed class Mdl_Erreur_version
    {
        private static string _Verifier_Acces_Logiciel_piratage_version_installee_sans_MAJ_txt_fait;

        private static int _Verifier_Acces_Logiciel_piratage_version_installee_sans_MAJ_restultat;

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        static Mdl_Erreur_version()
        {
            _Verifier_Acces_Logiciel_piratage_version_installee_sans_MAJ_txt_fait = "";
            // The static constructor gives both state values a known start (empty text, result -1)
            // before any method of the class runs.
            _Verifier_Acces_Logiciel_piratage_version_installee_sans_MAJ_restultat = -1;
        }

		///<returns> True: on accepte l'ouvertur du logiciel
        ///<returns> False: on refuse l'ouverture du logiciel
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Verifier_Acces_Logiciel_piratage_version_installee_sans_MAJ()
        {
            // Always returns true, so this check never refuses opening the software.
            return true;
        }

		///<returns> True: on accepte l'ouvertur du logiciel
        ///<returns> False: on refuse l'ouverture du logiciel
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Verifier_Acces_Logiciel_piratage_version_en_dur_uniquement()
        {
            //variable local
            bool Retour_Fonction = true;

            // Retour_Fonction keeps its initial true value, so this check also always accepts
            // opening.
            return Retour_Fonction;
        }
    }
}
