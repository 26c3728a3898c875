/*
 * Hashing, Base64 and AES helpers, all static, that mostly turn failures into an empty string, a
 * beep or a message instead of throwing. Text encryption runs Encr_AES256 into Encr_AES256_tr into
 * Encr_AES256_tr_tr, and Decr_AES256 into Decr_AES256_tr; both sides derive the key from the
 * password by SHA-256 and share one IV built from the same constant string, so a text decrypts
 * only with the password that encrypted it. The file methods build on these: Enc_Fichier_AES256
 * writes one encrypted Base64 line per chunk of the source, and Decr_Fichier_AES256 reads that
 * format back line by line. An empty password disables encryption everywhere and passes the text
 * or file through.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Security.Cryptography;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;

namespace Torlavo.Fonction_Communes
{
    public class C_Crypto
    {
        public C_Crypto() { }

        /// <summary>
        /// Fallback key, used only by the single retry in Encr_AES256_tr; text encrypted under it
        /// decrypts only when this same key is given to Decr_AES256.
        /// </summary>
        static private string Clef_DEMO()
        {
            return "<DEMO_KEY>";
        }
        /// <summary>
        /// Returns the MD5 of the UTF-8 bytes as 32 uppercase hex characters; a null input makes
        /// GetBytes throw, which the catch turns into "".
        /// </summary>
        static public string MD5_string(string strToHash)
        {
            try
            {
                MD5CryptoServiceProvider md5Provider = new MD5CryptoServiceProvider();
                string strEncrypted = "";
                byte[] bytValue = System.Text.Encoding.UTF8.GetBytes(strToHash);
                byte[] bytHash = md5Provider.ComputeHash(bytValue);
                md5Provider.Clear();

                //Make Encrypted string for Return value
                strEncrypted = BitConverter.ToString(bytHash);
                // BitConverter gives pairs split by dashes, such as "9E-10-7D"; removing them
                // leaves bare hex, two characters per byte.
                strEncrypted = strEncrypted.Replace("-", "");
                return strEncrypted;
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// Reads the whole file into memory before hashing; a missing or unreadable file gives "".
        /// </summary>
        static public string MD5_File(string fileToHash)
        {
            try
            {
                MD5CryptoServiceProvider md5Provider = new MD5CryptoServiceProvider();
                string strEncrypted = "";
                byte[] bytValue = File.ReadAllBytes(fileToHash);
                byte[] bytHash = md5Provider.ComputeHash(bytValue);
                md5Provider.Clear();

                //Make Encrypted string for Return value
                strEncrypted = BitConverter.ToString(bytHash);
                strEncrypted = strEncrypted.Replace("-", "");
                return strEncrypted;
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// Same output shape as MD5_string, 40 hex characters, but with no catch: a null input
        /// throws to the caller.
        /// </summary>
        static public string SHA1_string(string strToHash)
        {
            SHA1CryptoServiceProvider sha1Provider = new SHA1CryptoServiceProvider();
            string strEncrypted = "";
            byte[] bytValue = System.Text.Encoding.UTF8.GetBytes(strToHash);
            byte[] bytHash = sha1Provider.ComputeHash(bytValue);
            sha1Provider.Clear();

            //Make Encrypted string for Return value
            strEncrypted = BitConverter.ToString(bytHash);
            strEncrypted = strEncrypted.Replace("-", "");
            return strEncrypted;
        }
        /// <summary>
        /// Same SHA-1 digest as SHA1_string but in lowercase, so for the same text one returns
        /// "AB…" where this returns "ab…"; compare results case-insensitively if the two are mixed.
        /// </summary>
        static public string SHA1_string2(string s)
        {
            // utf8 encoding - should work for ASCII, Unicode and other encodings using multibyte character sets
            System.Text.Encoding enc = System.Text.Encoding.UTF8;
            byte[] hash = ((System.Security.Cryptography.HashAlgorithm)System.Security.Cryptography.CryptoConfig.CreateFromName("SHA1")).ComputeHash(enc.GetBytes(s));

            StringBuilder sb = new StringBuilder();
            foreach (byte b in hash)
            {
                sb.Append(b.ToString("x2"));
            }
            return sb.ToString();
        }

        /// <summary>
        /// Crypte un texte au format base64. Le fournisseur de chiffrement symétrique AES est initialisé avec votre clé
        /// et le mot de passe fournit.
        /// </summary>
        /// <param name="txt_a_crypter">Texte en clair</param>
        /// <param name="password">Mot de passe constituant votre propre clé de chiffrement</param>
        /// <param name="conversion_b64">Indique si le résultat est à nouveau encodé en Base64</param>
        /// <returns></returns>
       static public string Encr_AES256(string txt_a_crypter, string password = "", bool conversion_b64 = false)
        {
            // Starts the chain at attempt 0; any exception that still escapes it ends here as a
            // beep and "".
            try
            {
                return Encr_AES256_tr(0, txt_a_crypter, password, conversion_b64);
            }
            catch
            {
                Console.Beep();
                return "";
            }
        }
        /// <summary>
        /// Tries the given password once; if that throws, retries once with Clef_DEMO, and if the
        /// retry also throws returns "".
        /// </summary>
        static private string Encr_AES256_tr(int nb_tentative, string txt_a_crypter, string password = "", bool conversion_b64 = false)
        {
            try
            {
                return Encr_AES256_tr_tr(txt_a_crypter, ref password, conversion_b64);
            }
            catch
            {
                // Attempt 0 is the caller's password; attempt 1 is the fallback key, after which
                // no further retry happens.
                if (nb_tentative == 0)
                {
                    password = Clef_DEMO();
                    return Encr_AES256_tr(1, txt_a_crypter, password, conversion_b64);
                }
                else
                {
                    return "";
                }
            }
        }
       static private string Encr_AES256_tr_tr(string txt_a_crypter, [Optional, DefaultParameterValue("")] ref string password, bool conversion_b64 = false)
        {
            //Texte brut
            byte[] bytesBrut = System.Text.Encoding.UTF8.GetBytes(txt_a_crypter);
            string cryptedString;

            // Only a non-empty password encrypts; the empty case further down returns the text as
            // it came.
            if (string.IsNullOrEmpty(password) == false)
            {
                //vecteur d'initialisation
                byte[] IV_ByteArray = new byte[16];
                // Whatever the string's length, the IV is 16 bytes: longer input is cut to 16,
                // shorter input leaves the remaining bytes at zero.
                byte[] IV_source = System.Text.Encoding.ASCII.GetBytes("<AES_IV_PLACEHOLDER>");
                Array.Copy(IV_source, IV_ByteArray, Math.Min(IV_ByteArray.Length, IV_source.Length));

                using (AesCryptoServiceProvider AES = new AesCryptoServiceProvider())
                using (SHA256CryptoServiceProvider sha256Provider = new SHA256CryptoServiceProvider())
                {
                    // SHA-256 maps a password of any length to 32 bytes, the AES-256 key size, so
                    // "a" and a long phrase both give a valid key.
                    AES.Key = sha256Provider.ComputeHash(System.Text.Encoding.UTF8.GetBytes(password));
                    AES.IV = IV_ByteArray;

                    using (ICryptoTransform cryptoTransform = AES.CreateEncryptor())
                    {
                        // With the provider's default CBC mode and PKCS7 padding, 5 bytes of text
                        // become 16 bytes of ciphertext (24 Base64 characters) and 20 bytes become
                        // 32 (44 characters).
                        byte[] cryptedByte = cryptoTransform.TransformFinalBlock(bytesBrut, 0, bytesBrut.Length);
                        cryptedString = System.Convert.ToBase64String(cryptedByte);
                    }
                }

                // The optional second layer Base64-encodes the already Base64 ciphertext, so 24
                // characters grow to 32; Decr_AES256_tr must be called with the same flag to peel
                // it off first.
                if (conversion_b64) cryptedString = System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(cryptedString));
                bytesBrut = null;

                return cryptedString;

            }

            else
            //sans clef on ne fait rien: on ne crypte rien du tout
            {
                // No key: with the flag the plain text is still Base64-encoded, so Decr_AES256_tr
                // with the flag and no key returns it intact.
                if (conversion_b64) return System.Convert.ToBase64String(bytesBrut);
                return txt_a_crypter;
            }
        }

        /// <summary>
        /// Décrypte un texte donné en base64. Le fournisseur de chiffrement symétrique AES est initialisé avec votre clé
        /// et le mot de passe fournit.
        /// </summary>
        /// <param name="crypted_txt">Texte crypté</param>
        /// <param name="password">Mot de passe constituant votre propre clé de chiffrement</param>
        /// <param name="conversion_b64">Indique si le texte crypté est encore encodé en Base64</param>
        /// <returns></returns>
        static public string Decr_AES256(string crypted_txt, string password = "", bool conversion_b64 = false)
        {
            // Any failure, such as bad Base64 or a wrong key, becomes a beep and ""; an empty
            // plaintext also returns "", so callers cannot tell the two apart.
            try
            {
                return Decr_AES256_tr(crypted_txt, password, conversion_b64);
            }
            catch
            {
                Console.Beep();
                return "";
            }
        }
        /// <summary>
        /// Undoes Encr_AES256_tr_tr in reverse order: the outer Base64 layer comes off before the
        /// password test, because encryption added it last; unlike encryption there is no
        /// fallback-key retry here.
        /// </summary>
        static private string Decr_AES256_tr(string crypted_txt, string password = "", bool conversion_b64 = false)
        {
            string retour;
            if ((conversion_b64))
            {
                //on retire d'abord l'enveloppe Base64
                crypted_txt = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(crypted_txt));
            }
            if (string.IsNullOrEmpty(password) == false)
            {
                //on décode en B64 le texte d'origine crypté
                byte[] clear_array = RebuildBase64StringToByteArray(crypted_txt);

                // Must match the encryption IV byte for byte, or the decrypted output will differ
                // from the original text.
                byte[] IV_ByteArray = new byte[16];
                byte[] IV_source = System.Text.Encoding.ASCII.GetBytes("<AES_IV_PLACEHOLDER>");
                Array.Copy(IV_source, IV_ByteArray, Math.Min(IV_ByteArray.Length, IV_source.Length));

                using (AesCryptoServiceProvider AES = new AesCryptoServiceProvider())
                using (SHA256CryptoServiceProvider sha256Provider = new SHA256CryptoServiceProvider())
                {
                    AES.Key = sha256Provider.ComputeHash(System.Text.Encoding.UTF8.GetBytes(password));
                    AES.IV = IV_ByteArray;

                    using (ICryptoTransform cryptoTransform = AES.CreateDecryptor())
                    {
                        // A wrong key usually fails the padding check here and throws, which
                        // Decr_AES256 turns into "".
                        byte[] decrypted = cryptoTransform.TransformFinalBlock(clear_array, 0, clear_array.Length);
                        retour = System.Text.Encoding.UTF8.GetString(decrypted);
                    }
                }
            }
            else
            {
                //sans clef il n'y a rien à décrypter
                retour = crypted_txt;
            }
            return retour;
        }
        /// <summary>
        /// Throws FormatException on text that is not valid Base64; callers rely on their own
        /// catch.
        /// </summary>
        static private byte[] RebuildBase64StringToByteArray(string Base64String)
        {
            byte[] ret_tableau = Convert.FromBase64String(Base64String);
            return ret_tableau;
        }

        /// <summary>
        /// Décode un texte en base64
        /// </summary>
        /// <param name="_txt_b64"></param>
        /// <returns></returns>
        static public string Decr_Base64(string _txt_b64)
        {
            try
            {
                // Invalid Base64 or a null input gives "" rather than an exception.
                return System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(_txt_b64));
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Encode un texte en base64
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        static public string Enc_Base64(string s)
        {
            try
            {
                // A null input makes GetBytes throw and yields "".
                return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(s));
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Encode un fichier en base64
        /// </summary>
        /// <param name="srcFile"></param>
        /// <returns></returns>
        static public string Enc_File_Base64(string srcFile)
        {
            // Whole file in memory; a missing or unreadable file gives "".
            try
            {
                Byte[] tamponbin = File.ReadAllBytes(srcFile);
                string fileData = Convert.ToBase64String(tamponbin);

                return fileData;
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Encode un fichier en base64 , puis le sauvegarde à l'emplacement désiré.
        /// </summary>
        /// <param name="srcFile">Fichier source</param>
        /// <param name="destfile">Fichier destination</param>
        static public void Enc_File_Base64_et_Save_As(string srcFile, string destfile)
        {
            try
            {
                // A missing source only beeps: no file is written and nothing is returned to
                // signal it.
                if (File.Exists(srcFile))
                {
                    Byte[] tamponbin = File.ReadAllBytes(srcFile);
                    string fileData = Convert.ToBase64String(tamponbin);

                    tamponbin = null;
                    // FileMode.Create truncates an existing destination; the default StreamWriter
                    // encoding writes UTF-8 with no byte order mark, and Base64 text is plain
                    // ASCII.
                    FileStream fs = new FileStream(destfile, FileMode.Create);
                    StreamWriter sw = new StreamWriter(fs);
                    sw.Write(fileData);

                    sw.Flush();
                    sw.Close();
                    fs.Close();
                    sw.Dispose();
                    fs.Dispose();
                }
                else
                {
                    Console.Beep();
                }
            }
            catch
            {
                Console.Beep();
            }
        }

        /// <summary>
        /// Décode un fichier base64 , puis le sauvegarde à l'emplacement désiré.
        /// </summary>
        /// <param name="srcFile">Fichier source</param>
        /// <param name="destFile">Fichier destination</param>
        static public void Decr_File_Base64(string srcFile, string destFile)
        {
            // No catch here: a missing source, invalid Base64 or an unwritable destination throws
            // to the caller; FromBase64String skips whitespace such as a trailing newline.
            using (FileStream fs = new FileStream(srcFile, FileMode.Open))
            {
                StreamReader sr = new StreamReader(fs);
                string tg;
                tg = sr.ReadToEnd();
                Byte[] bin = Convert.FromBase64String(tg);
                tg = null;

                using (FileStream sw = new FileStream(destFile, FileMode.Create))
                {
                    sw.Write(bin, 0, bin.Length);
                    sw.Flush();
                    sw.Close();
                }

                fs.Close();
            }
        }

        /// <summary>
        /// Décode un fichier crypté en AES256.
        /// </summary>
        /// <param name="chemin_fichier_crypte">Fichier crypté</param>
        /// <param name="fichier_de_destination">Fichier décrypté</param>
        /// <param name="clef_cryptage">Clef de cryptage obligatoire </param>
        /// <returns></returns>
        static public string Decr_Fichier_AES256(string chemin_fichier_crypte, string fichier_de_destination, string clef_cryptage, bool avec_message_erreur)
        {
            // The return value mixes four cases the caller must tell apart: the destination path
            // on success, "" on a failed decryption or write, a French message when the source is
            // missing or unreadable, and the source path itself when the key is empty.
            if (string.IsNullOrEmpty(clef_cryptage) == false)
            {
                if (File.Exists(chemin_fichier_crypte))
                {
                    string[] lignes_cryptees;
                    try
                    {
                        lignes_cryptees = File.ReadAllLines(chemin_fichier_crypte, System.Text.Encoding.UTF8);
                    }
                    catch
                    {
                        return "Impossible d'accéder au fichier crypté: " + chemin_fichier_crypte;
                    }

                    if ((string.IsNullOrEmpty(fichier_de_destination) == true))
                    {
                        // With no destination, the output goes beside the source with its
                        // extension kept, so "dossier\rapport.pdf" decrypts to
                        // "dossier\tmp_decrypted_aes256.pdf".
                        fichier_de_destination = Path.Combine(Path.GetDirectoryName(chemin_fichier_crypte), "tmp_decrypted_aes256" + Path.GetExtension(chemin_fichier_crypte));
                    }

                    try
                    {
                        using (FileStream tmp_fich_W = new FileStream(fichier_de_destination, System.IO.FileMode.Create, System.IO.FileAccess.Write))
                        {
                            foreach (string ligne_cryptee in lignes_cryptees)
                            {
                                // Blank lines, such as a trailing empty line, are skipped rather
                                // than treated as failed chunks.
                                if (ligne_cryptee.Length == 0) continue;
                                string ligne_decryptee = C_Crypto.Decr_AES256(ligne_cryptee, clef_cryptage);
                                //une ligne que la clef ne décrypte pas fait échouer le décryptage du fichier
                                if (ligne_decryptee.Length == 0) throw new CryptographicException();
                                // Each decrypted line is the Base64 of one chunk written by
                                // Enc_Fichier_AES256, so decoding and appending the lines in order
                                // rebuilds the original bytes.
                                byte[] tmp_bte = Convert.FromBase64String(ligne_decryptee);
                                tmp_fich_W.Write(tmp_bte, 0, tmp_bte.Length);
                                tmp_bte = null;
                            }
                        }
                    }
                    catch
                    {
                        // FileMode.Create has already truncated the destination, so after a
                        // failure it can hold only the chunks decrypted before the bad line.
                        if (avec_message_erreur) { MessageBox.Show("Impossible d'accéder en écriture au fichier: " + fichier_de_destination); }
                        return "";
                    }
                    return fichier_de_destination;
                }
                else
                {
                    return "Le fichier crypté source est inexistant: " + chemin_fichier_crypte;
                }
            }
            else
            {
                // An empty key means no decryption: the encrypted file's own path comes back as
                // the result.
                return chemin_fichier_crypte;
            }
        }

        /// <summary>
        /// Encode un fichier en AES256.
        /// </summary>
        /// <param name="chemin_fichier_source">Fichier à crypter</param>
        /// <param name="fichier_de_destination_crypte">Fichier de destination crypté</param>
        /// <param name="clef_cryptage">Clef de cryptage obligatoire </param>
        /// <returns></returns>
        static public string Enc_Fichier_AES256(string chemin_fichier_source, string fichier_de_destination_crypte, string clef_cryptage, bool avec_message_erreur)
        {
            // Returns the source path on success even when the destination differs, "" on a read
            // or write failure, and the source path after a beep when the source is missing.
            if (File.Exists(chemin_fichier_source))
            {
                if ((string.IsNullOrEmpty(clef_cryptage) == false))
                {
                    if ((string.IsNullOrEmpty(fichier_de_destination_crypte) == true))
                    {
                        // With no destination the source is overwritten in place, which works
                        // because the whole source is read into memory first.
                        fichier_de_destination_crypte = chemin_fichier_source;
                    }

                    //le fichier source est lu en entier, la destination peut donc être le fichier source lui-même
                    byte[] contenu_source;
                    try
                    {
                        contenu_source = File.ReadAllBytes(chemin_fichier_source);
                    }
                    catch
                    {
                        if (avec_message_erreur) { MessageBox.Show("Impossible d'accéder au fichier: " + chemin_fichier_source); }
                        return "";
                    }

                    long nbOctetsLus = 0;
                    try
                    {
                        using (FileStream tmp_fich_W = new FileStream(fichier_de_destination_crypte, System.IO.FileMode.Create, System.IO.FileAccess.Write))
                        {
                            using (StreamWriter sw = new StreamWriter(tmp_fich_W, new UTF8Encoding(false)))
                            {
                                // 16 × 65535 = 1,048,560 bytes per line, so a 2,500,000-byte file
                                // gives three lines: 1,048,560, 1,048,560 and 402,880 bytes.
                                const int TAILLE_TAMPON = 16 * (int)0xFFFF;
                                string formTap;
                                int nbOctetsTampon;
                                while (nbOctetsLus < contenu_source.Length)
                                {
                                    // The last chunk takes only what remains; the cast to int
                                    // holds because the result never exceeds TAILLE_TAMPON.
                                    nbOctetsTampon = (int)Math.Min(TAILLE_TAMPON, contenu_source.Length - nbOctetsLus);
                                    formTap = Convert.ToBase64String(contenu_source, (int)nbOctetsLus, nbOctetsTampon);
                                    // Encr_AES256 returns Base64 with no line breaks inside, so
                                    // each WriteLine adds exactly one line that File.ReadAllLines
                                    // in Decr_Fichier_AES256 reads back as one chunk.
                                    formTap = C_Crypto.Encr_AES256(formTap, clef_cryptage);
                                    sw.WriteLine(formTap);
                                    nbOctetsLus += nbOctetsTampon;
                                }
                                //tjs faire des flush avant de fermer
                                sw.Flush();
                            }
                        }
                    }
                    catch
                    {
                        if (avec_message_erreur) { MessageBox.Show("Impossible d'accéder en écriture au fichier: " + fichier_de_destination_crypte); }
                        return "";
                    }
                }
                else
                {
                    // Without a key nothing is written: the source path comes back only when its
                    // attributes equal exactly Normal, so a file that also carries Archive or
                    // ReadOnly gives "".
                    return Interaction.IIf(System.IO.File.GetAttributes(chemin_fichier_source) == FileAttributes.Normal ? true : false, chemin_fichier_source, "").ToString();
                }
            }
            else
            {
                // A missing source only beeps, then falls through to return the source path like a
                // success.
                Console.Beep();
            }
            return chemin_fichier_source;
        }

        /// <summary>
        /// Permet de décoder les codes %?? contenus dans une chaine de caractères
        /// #Atte je capture les erreur mais je ne les remonte pas...
        /// </summary>
        /// <param name="txt"></param>
        /// <returns></returns>
        static public string URLdecode(ref String txt)
        {
            try
            {
                if (txt != null
                    && txt.Length > 0)
                {
                    // Decodes %XX escapes in place through the ref parameter; null or empty input
                    // is returned unchanged, and if decoding throws the beep leaves txt as it was.
                    txt = Uri.UnescapeDataString(txt);
                }
            }
            catch
            {
                Console.Beep();
            }

            return txt;
        }
    }
}
