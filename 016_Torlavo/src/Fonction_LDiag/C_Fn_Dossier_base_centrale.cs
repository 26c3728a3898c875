/*
 * Holds static methods that take string lists, and none of them changes or builds a list. The two
 * list-returning methods return null, and the adding method leaves its list untouched.
 */
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows.Forms;

namespace Torlavo.Fonction_LDiag
{
    // ' Les Fonction nécessaire à l'utilisation du programmes

    public class C_Fn_Dossier_base_centrale
    {
        /// <summary>
        /// The public constructor does nothing, and every other member is static.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Fn_Dossier_base_centrale()
        {
        }


        /// <summary>
        /// Returns null whether or not ignoreList or duplicationAdmin is given.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string> Fn_Ajouter_Liste_des_champs_a_effecer_pour_duplication(List<string> ignoreList = null, bool duplicationAdmin = false)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string> Fn_Ajouter_Liste_des_champs_a_effecer_pour_duplication_facturation(List<string> ignoreList = null)
        {
            return null;
        }

        /// <summary>
        /// _ignoreList is passed by ref but neither reassigned nor modified, so champ_a_ajouer is
        /// never added, duplicate or not.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ajouter_dans_Liste_of_sans_doublons(ref List<string> _ignoreList, string champ_a_ajouer)
        {
        }
    }
}
