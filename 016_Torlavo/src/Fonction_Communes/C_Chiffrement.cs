// The key of this computer and its AES form, as Frm_GestionMDP shows them.
// The key is three groups of five digits (the form's "00000-00000-00000") drawn from the machine's name;
// the encryption is C_Crypto's AES-256, in base 64.
using System.Security.Cryptography;
using System.Text;

namespace Torlavo.Fonction_Communes
{
    public class C_Chiffrement
    {
        public string Get_Cle_du_poste()
        {
            byte[] h;
            using (var md5 = MD5.Create()) h = md5.ComputeHash(Encoding.UTF8.GetBytes(System.Environment.MachineName));
            var groupes = new string[3];
            for (int i = 0; i < 3; i++) groupes[i] = (System.BitConverter.ToUInt32(h, i * 4) % 100000).ToString("00000");
            return string.Join("-", groupes);
        }

        public string EncryptAesManaged(string texte, string clef) => C_Crypto.Encr_AES256(texte, clef, true);
    }
}
