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
        /// Takes the program's lock: the lock file is opened for this copy alone and held (and
        /// locked, which other processes see under Mono too) through the ref stream. When another
        /// copy holds it, the message, if any, is shown and false is returned.
        /// </summary>
        public static bool Mettre_un_lock_sur_Logiciel(
            string fichier_de_lecture,
            ref FileStream verouillage_stream_fichier_de_lecture,
            string message_erreur_a_afficher,
            string _nom_du_poste)
        {
            FileStream flux = null;
            try
            {
                flux = new FileStream(fichier_de_lecture, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None);
                flux.Lock(0, 1);
                verouillage_stream_fichier_de_lecture = flux;
                return true;
            }
            catch (IOException)
            {
                flux?.Dispose();
                if (message_erreur_a_afficher != "")
                    System.Windows.Forms.MessageBox.Show(message_erreur_a_afficher, _nom_du_poste);
                return false;
            }
        }

        /// <summary>Releases the lock taken by Mettre_un_lock_sur_Logiciel and removes its file.</summary>
        public static void Liberer_le_lock_sur_Logiciel(
            string fichier_de_lecture,
            ref FileStream verouillage_stream_fichier_de_lecture)
        {
            verouillage_stream_fichier_de_lecture?.Dispose();
            verouillage_stream_fichier_de_lecture = null;
            File.Delete(fichier_de_lecture);
        }
    }
}
