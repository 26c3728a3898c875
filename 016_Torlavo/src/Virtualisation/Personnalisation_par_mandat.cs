/*
 * Caches the distinct ids of Liste_Commerciaux in a static list, built on first read through
 * M_BDD_COMMERCIALE pointed at the TorlaVo base. Creer_Donnees_Commerciaux fetches the id table
 * once, then re-selects each id's rows. When none exist, it inserts the id and sets commerciaux to
 * "1". Each entry holds only its id.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Data.OleDb;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Holds one Liste_Commerciaux id. The builder fills only id, so commerciaux stays null in
    /// memory.
    /// </summary>
    public class C_Donnees_Commerciaux
    {
        private string _id;
        private string _commerciaux;

        public C_Donnees_Commerciaux() { }
        public C_Donnees_Commerciaux(string __id, string __commerciaux)
        {
            _id = __id;
            _commerciaux = __commerciaux;
        }

        public string id
        {
            get
            {
                return _id;
            }
            set
            {
                _id = value;
            }
        }

        public string commerciaux
        {
            get
            {
                return _commerciaux;
            }
            set
            {
                _commerciaux = value;
            }
        }

    }

    public class Liste_Donnees_Commerciaux
    {
        private static List<C_Donnees_Commerciaux> _Donnees_Commerciaux;

        public Liste_Donnees_Commerciaux()
        {

        }
        public static void Creer_Donnees_Commerciaux()
        {
            List<C_Donnees_Commerciaux> T_Donnees_Commerciaux = new List<C_Donnees_Commerciaux>();
            label_Licience_Ok_0_0_1.M_BDD_COMMERCIALE.Type_base = en_type_base.BDD_TorlaVo;

            Code_MySql.Sql = "SELECT `id` FROM Liste_Commerciaux WHERE 1 GROUP BY `id`";
            // Keeping the key table in T_Ids means the loop condition and the row reads use that
            // fixed table, while Code_MySql.Sql is reassigned for the per-id queries in the same
            // loop.
            var T_Ids = label_Licience_Ok_0_0_1.M_BDD_COMMERCIALE.TableBDD(false);
            for (int I_Comp = 0; I_Comp < T_Ids.Rows.Count; I_Comp++)
            {
                T_Donnees_Commerciaux.Add(new C_Donnees_Commerciaux());
                // Convert.ToString turns the column value into text whatever its database type.
                T_Donnees_Commerciaux[T_Donnees_Commerciaux.Count - 1].id = Convert.ToString(T_Ids.Rows[I_Comp]["id"]);

                // Doubles single quotes so the id stays inside the literal, for example a'b
                // becomes a''b; a null id becomes an empty string.
                string S_id = (T_Donnees_Commerciaux[T_Donnees_Commerciaux.Count - 1].id ?? "").Replace("'", "''");

                Code_MySql.Sql = "SELECT * FROM Liste_Commerciaux WHERE `id` = '" + S_id + "'";
                if (label_Licience_Ok_0_0_1.M_BDD_COMMERCIALE.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `Liste_Commerciaux`(`id`) VALUES('" + S_id + "')";
                    label_Licience_Ok_0_0_1.M_BDD_COMMERCIALE.Query(false, false);

                    // The WHERE clause limits this UPDATE to the newly inserted row.
                    Code_MySql.Sql = "UPDATE `Liste_Commerciaux` SET `commerciaux` = '" + "1" + "'";
                    // The WHERE applies the default "1" only to rows with this id.
                    Code_MySql.Sql += " WHERE `id` = '" + S_id + "';";
                    label_Licience_Ok_0_0_1.M_BDD_COMMERCIALE.Query(false, false);

                }

            }

            Donnees_Commerciaux = T_Donnees_Commerciaux;

        }


        /// <summary>
        /// On first read, the getter runs Creer_Donnees_Commerciaux; assigning null forces a
        /// rebuild on the next read.
        /// </summary>
        public static List<C_Donnees_Commerciaux> Donnees_Commerciaux
        {
            get
            {
                if (_Donnees_Commerciaux == null)
                {
                    Creer_Donnees_Commerciaux();
                }
                return _Donnees_Commerciaux;
            }
            set
            {
                _Donnees_Commerciaux = value;
            }
        }

        /// <summary>
        /// Returns or replaces the cache without building it, so it may be null.
        /// </summary>
        public static List<C_Donnees_Commerciaux> Donnees_Commerciaux_SansCreation
        {
            get
            {
                return _Donnees_Commerciaux;
            }
            set
            {
                _Donnees_Commerciaux = value;
            }
        }


    }
}
