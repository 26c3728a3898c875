using System;
using System.Collections.Generic;
using System.Data.SQLite;
using ConstDeclarations;

namespace Torlavo.mDPE
{
    /// <summary>
    /// The readers of the DPE reference lists (Liste_DPE_Villes, Liste_DPE_Type_ERP,
    /// Liste_DPE_Reseau_Chaleur): each row of the table of the common SQLite base (schema in
    /// BDD/DPE_SQLite.sql) is added to the list, its columns copied into the properties of the
    /// same name.
    /// </summary>
    static class DB_DPE_Lecture
    {
        internal static void Lire<T>(List<T> liste, string table, string colonne_filtre = null, string valeur_filtre = null) where T : new()
        {
            string requete = "SELECT * FROM " + table + (colonne_filtre == null ? "" : " WHERE " + colonne_filtre + " = @valeur");
            using (SQLiteConnection cnn = new SQLiteConnection(Fonctions_BDD.OU.Db_Commun_SQLite))
            {
                cnn.Open();
                using (SQLiteCommand cmd = new SQLiteCommand(requete, cnn))
                {
                    cmd.Parameters.AddWithValue("@valeur", valeur_filtre);
                    using (SQLiteDataReader dr = cmd.ExecuteReader())
                    {
                        while (dr.Read())
                        {
                            T ligne = new T();
                            for (int i = 0; i < dr.FieldCount; i++)
                                typeof(T).GetProperty(dr.GetName(i))?.SetValue(ligne, Convert.ToString(dr[i]));
                            liste.Add(ligne);
                        }
                    }
                }
            }
        }
    }

    static class DB_DPE_Villes
    {
        internal static void Lire_DPE_Villes() => DB_DPE_Lecture.Lire(Liste_DPE_Villes.DPE_Villes, "DPE_Villes");
    }

    static class DB_DPE_Type_ERP
    {
        internal static void Lire_DPE_Type_ERP() => DB_DPE_Lecture.Lire(Liste_DPE_Type_ERP.DPE_Type_ERP, "DPE_Type_ERP");
    }

    static class DB_DPE_Reseau_Chaleur
    {
        /// <summary>
        /// "Chaleur" fills the heating networks, "Froid" the cooling ones (column Chaleur_Froid).
        /// </summary>
        internal static void Lire_DPE_Reseau_Chaleur(string chaleur_froid)
        {
            DB_DPE_Lecture.Lire(chaleur_froid == "Froid" ? Liste_DPE_Reseau_Chaleur.DPE_Reseau_Chaleur_Froid : Liste_DPE_Reseau_Chaleur.DPE_Reseau_Chaleur_Chaud, "DPE_Reseau_Chaleur", "Chaleur_Froid", chaleur_froid);
        }
    }
}
