using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Fonction_Communes
{
    [StandardModule]
    public sealed class Mdl_Lock_Logiciel
    {
        public static string fichier_de_verouillage_stream_fichier_Logiciel = "";

        public static FileStream verouillage_stream_fichier_Logiciel;

        /// <summary>
        /// Always reports success without opening a stream, so the ref FileStream is left as
        /// passed.
        /// </summary>
        public static bool Mettre_un_lock_sur_Logiciel(
            string fichier_de_lecture,
            ref FileStream verouillage_stream_fichier_de_lecture,
            string message_erreur_a_afficher,
            string _nom_du_poste)
        {
            return true;
        }

        /// <summary>
        /// Empty body, so any stream the caller passes in stays open and is not released here.
        /// </summary>
        public static void Liberer_le_lock_sur_Logiciel(
            string fichier_de_lecture,
            ref FileStream verouillage_stream_fichier_de_lecture)
        {
        }
    }
}
