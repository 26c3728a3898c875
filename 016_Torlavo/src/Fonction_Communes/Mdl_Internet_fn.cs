using System;
using System.Text;
using System.Windows.Forms;
using System.Collections.Specialized;
using System.IO;
using System.IO.Compression;


namespace Torlavo.Fonction_Communes
{
    public sealed class Mdl_Internet_fn
    {
        /// <summary>
        /// Convertit une séquence binaire en chaine de caractères encodée en UTF-8
        /// </summary>
        /// <param name="_Gzip"></param>
        /// <param name="response"></param>
        /// <returns></returns>
        public static string Internet_ConvertReponse(bool _Gzip, byte[] response)
        {
            Encoding encoding = Encoding.UTF8;
            string resultat;
            try
            {
                if (_Gzip)
                {
                    using (GZipStream gz = new GZipStream(new MemoryStream(response), CompressionMode.Decompress))
                    using (StreamReader sr = new StreamReader(gz, encoding))
                    {
                        resultat = sr.ReadToEnd();
                    }
                }
                else
                {
                    resultat = encoding.GetString(response);
                }
            }
            catch (Exception)
            {
                resultat = Encoding.UTF8.GetString(response);
            }
            return resultat;
        }

        public class C_Internet_UrlToParametres
        {
            public string urlbase;
            public NameValueCollection dico;
        }

        /// <summary>
        /// Extrait les paramètres GET d'une URL pour les transformer en cléf=>valeur
        /// </summary>
        /// <param name="url">URL à traiter.</param>
        /// <returns></returns>
        public static C_Internet_UrlToParametres Internet_UrlToParametres(string url)
        {
            C_Internet_UrlToParametres _local_C_Internet_UrlToParametres = new C_Internet_UrlToParametres();
            int Indice_separateur;
            Indice_separateur = url.IndexOf("?", StringComparison.CurrentCultureIgnoreCase);
            if (Indice_separateur >= 0)
            {
                _local_C_Internet_UrlToParametres.urlbase = url.Substring(0, Indice_separateur);
                _local_C_Internet_UrlToParametres.dico = System.Web.HttpUtility.ParseQueryString(url.Substring(Indice_separateur));
            }
            else
            {
                _local_C_Internet_UrlToParametres.urlbase = url;
            }
            return _local_C_Internet_UrlToParametres;
        }

        /// <summary>
        /// Extrait les paramètres GET d'une chaine pour les transformer en cléf=>valeur
        /// </summary>
        /// <param name="POST">Chaine à traiter.</param>
        /// <returns></returns>
        public static Mdl_Internet_fn.C_Internet_UrlToParametres Internet_ParametresToParametres(string POST)
        {
            Mdl_Internet_fn.C_Internet_UrlToParametres local_C_Internet_UrlToParametres = new Mdl_Internet_fn.C_Internet_UrlToParametres();
            local_C_Internet_UrlToParametres.dico = System.Web.HttpUtility.ParseQueryString(POST);
            return local_C_Internet_UrlToParametres;
        }

        /// <summary>
        /// Prend une charge de données contenue dans un  NameValueCollection et cré une chaine utilisable dans les requêtes POST/GET
        /// </summary>
        /// <param name="dic"></param>
        /// <returns></returns>
        public static string Internet_ParametresToUrl(NameValueCollection dic)
        {
            string ReponseChaine;
            string[] querystrings = new string[dic.Count];
            int pos = 0;
            foreach (string currkey in dic.Keys)
            {
                querystrings[pos] = String.Format("{0}={1}", System.Web.HttpUtility.UrlEncode(currkey), System.Web.HttpUtility.UrlEncode(dic[currkey]));
                pos += 1;
            }

            ReponseChaine = String.Join("&", querystrings);

            return ReponseChaine;
        }
    }
}
