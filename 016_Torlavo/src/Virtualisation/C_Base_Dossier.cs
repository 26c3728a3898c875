using System;
using System.Collections;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Reflection;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The base of a dossier, used by the loads and saves of its parts (Mdl_000_Virtualiser_Dossier_Client,
    /// C__Dossier's lines, C_Sauvegarde_Base_Centrale), which all name it by folder and base
    /// (chemin_base_de_donnee, base_de_donnee). The names are those of Access files; Access has no provider here,
    /// so the base is the SQLite file of that name, with ".db" in place of ".accdb" or ".mdb". Each part of
    /// the dossier (a property of the dossier object: a record or a list of records) is a table of its
    /// name, one row a record, in order, the record in JSON (as the DPE details already keep theirs).
    /// </summary>
    public static class C_Base_Dossier
    {
        /// <summary>
        /// Records are written field by field, not through their properties: some properties change the
        /// value they are given (C_Z_Elec_Reperage keeps its texts in base 64) or the one they give.
        /// </summary>
        private class Champs_des_enregistrements : DefaultContractResolver
        {
            protected override List<MemberInfo> GetSerializableMembers(Type type)
            {
                var champs = new List<MemberInfo>();
                for (Type t = type; t != null && t != typeof(object); t = t.BaseType)
                    champs.AddRange(t.GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly).Where(c => !c.IsNotSerialized));
                return champs;
            }

            protected override JsonProperty CreateProperty(MemberInfo member, MemberSerialization memberSerialization)
            {
                JsonProperty propriete = base.CreateProperty(member, memberSerialization);
                propriete.PropertyName = member.DeclaringType.Name + "." + member.Name;
                propriete.Readable = propriete.Writable = true;
                return propriete;
            }
        }

        private static readonly JsonSerializerSettings Reglages = new JsonSerializerSettings { ContractResolver = new Champs_des_enregistrements() };

        /// <summary>
        /// The dossier being worked on (Mdl_000_Virtualiser_Dossier_Client.VDossier_Client, of the layer above),
        /// which the loads and saves of each diagnostic, in this layer, read and fill.
        /// </summary>
        public static Func<object> Dossier_client_courant = () => null;

        public static string Fichier_base(string chemin_base_de_donnee, string base_de_donnee)
        {
            string extension = Path.GetExtension(base_de_donnee).ToLowerInvariant();
            if (extension == ".accdb" || extension == ".mdb")
                base_de_donnee = Path.ChangeExtension(base_de_donnee, ".db");
            return Path.Combine(chemin_base_de_donnee ?? "", base_de_donnee);
        }

        private static PropertyInfo Partie(object dossier, string partie)
        {
            return dossier.GetType().GetProperty(partie, BindingFlags.Public | BindingFlags.Instance)
                ?? throw new ArgumentException("Le dossier n'a pas de partie " + partie, nameof(partie));
        }

        private static Type Type_element(Type type)
        {
            return type.IsGenericType && type.GetGenericTypeDefinition() == typeof(List<>) ? type.GetGenericArguments()[0] : null;
        }

        /// <summary>Writes the parts named (all their records, replacing those saved before) to the base, made if missing.</summary>
        public static void Sauvegarder(object dossier, string chemin_base_de_donnee, string base_de_donnee, params string[] parties)
        {
            foreach (string partie in parties)
                Partie(dossier, partie);
            string fichier = Fichier_base(chemin_base_de_donnee, base_de_donnee);
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(fichier)));
            using (var connexion = new SQLiteConnection("Data Source=" + fichier))
            {
                connexion.Open();
                using (SQLiteTransaction transaction = connexion.BeginTransaction())
                {
                    foreach (string partie in parties)
                    {
                        PropertyInfo propriete = Partie(dossier, partie);
                        object valeur = propriete.GetValue(dossier);
                        new SQLiteCommand("CREATE TABLE IF NOT EXISTS [" + partie + "] (ordre INTEGER, donnees TEXT); DELETE FROM [" + partie + "];", connexion, transaction).ExecuteNonQuery();
                        var enregistrements = new List<object>();
                        if (Type_element(propriete.PropertyType) != null)
                        {
                            if (valeur != null)
                                foreach (object element in (IEnumerable)valeur)
                                    enregistrements.Add(element);
                        }
                        else if (valeur != null)
                            enregistrements.Add(valeur);
                        for (int i = 0; i < enregistrements.Count; i++)
                        {
                            var commande = new SQLiteCommand("INSERT INTO [" + partie + "] (ordre, donnees) VALUES (@ordre, @donnees)", connexion, transaction);
                            commande.Parameters.AddWithValue("@ordre", i);
                            commande.Parameters.AddWithValue("@donnees", JsonConvert.SerializeObject(enregistrements[i], Reglages));
                            commande.ExecuteNonQuery();
                        }
                    }
                    transaction.Commit();
                }
            }
        }

        /// <summary>
        /// Reads the parts named from the base into the dossier. A part the base does not hold is left as it
        /// was; one saved empty becomes an empty list (or null for a record). Returns false, the dossier
        /// unchanged, when the base does not exist.
        /// </summary>
        public static bool Charger(object dossier, string chemin_base_de_donnee, string base_de_donnee, params string[] parties)
        {
            string fichier = Fichier_base(chemin_base_de_donnee, base_de_donnee);
            if (!File.Exists(fichier))
                return false;
            using (var connexion = new SQLiteConnection("Data Source=" + fichier + ";FailIfMissing=True"))
            {
                connexion.Open();
                foreach (string partie in parties)
                {
                    PropertyInfo propriete = Partie(dossier, partie);
                    var existe = new SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table' AND name = @nom", connexion);
                    existe.Parameters.AddWithValue("@nom", partie);
                    if (Convert.ToInt64(existe.ExecuteScalar()) == 0)
                        continue;
                    Type element = Type_element(propriete.PropertyType);
                    IList liste = element != null ? (IList)Activator.CreateInstance(propriete.PropertyType) : null;
                    object unique = null;
                    using (SQLiteDataReader lecteur = new SQLiteCommand("SELECT donnees FROM [" + partie + "] ORDER BY ordre", connexion).ExecuteReader())
                        while (lecteur.Read())
                        {
                            object enregistrement = JsonConvert.DeserializeObject(lecteur.GetString(0), element ?? propriete.PropertyType, Reglages);
                            if (liste != null) liste.Add(enregistrement); else unique = enregistrement;
                        }
                    propriete.SetValue(dossier, liste ?? unique);
                }
            }
            return true;
        }

        /// <summary>The parts of a dossier object: its public properties that hold a record or a list of records.</summary>
        public static string[] Parties(Type type_dossier)
        {
            var parties = new List<string>();
            foreach (PropertyInfo p in type_dossier.GetProperties(BindingFlags.Public | BindingFlags.Instance))
                if (p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0 && (Type_element(p.PropertyType) != null || (p.PropertyType.IsClass && p.PropertyType != typeof(string))))
                    parties.Add(p.Name);
            return parties.ToArray();
        }
    }
}
