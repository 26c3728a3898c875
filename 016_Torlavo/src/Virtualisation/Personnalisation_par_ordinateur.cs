/*
 * Caches, for each distinct caseid of Rapport_Case_Dpe, an entry holding the caseid and the row's
 * variable column, read through M_BDD on the TorlaVo base. The getter builds the list on first
 * read. For each caseid, the builder inserts a row when none exists, then re-reads it and keeps
 * its variable. Bases_de_donnee only builds a file path for an .mdb database under the works
 * directory.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Data.OleDb;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The builder fills only caseid and variable. The four public Variable_ fields are not
    /// assigned by the code here.
    /// </summary>
    public class C_Donnees_Cases_a_cocher
    {
        private string _variable;
        private string _caseid;

        public string Variable_logiciel;
        public string Variable_Rapport;
        public string Variable_Initiale;
        public string Variable_Image;

        public C_Donnees_Cases_a_cocher()
        {
        }

        public string caseid
        {
            get
            {
                return _caseid;
            }
            set
            {
                _caseid = value;
            }
        }

        public string variable
        {
            get
            {
                return _variable;
            }
            set
            {
                _variable = value;
            }
        }


    }

    public class Liste_Donnees_Cases_a_cocher
    {
        private static List<C_Donnees_Cases_a_cocher> _Donnees_Cases_a_cocher;

        public Liste_Donnees_Cases_a_cocher()
        {

        }

        /// <summary>
        /// Returns the trimmed works directory followed by \Modele\Devis_et_factures.mdb, without
        /// checking that the file exists.
        /// </summary>
        public static string Bases_de_donnee()
        {
            string Bases_de_donnee;
            Bases_de_donnee = $@"{ComPTorlaVo.RepertoireTravaux.Trim_path_end}{@"\Modele\Devis_et_factures.mdb"}";
            return Bases_de_donnee;
        }

        public static void Creer_Donnees_Cases_a_cocher()
        {
            List<C_Donnees_Cases_a_cocher> T_Donnees_Cases_a_cocher = new List<C_Donnees_Cases_a_cocher>();
            label_Licience_Ok_0_0_1.M_BDD.Type_base = en_type_base.BDD_TorlaVo;

            Code_MySql.Sql = "SELECT `caseid` FROM Rapport_Case_Dpe WHERE 1 GROUP BY `caseid`";
            // The condition calls TableBDD on each pass, so Code_MySql.Sql must hold the key query
            // whenever it is checked.
            for (int I_Comp = 0; I_Comp < label_Licience_Ok_0_0_1.M_BDD.TableBDD(false).Rows.Count; I_Comp++)
            {
                T_Donnees_Cases_a_cocher.Add(new C_Donnees_Cases_a_cocher());
                T_Donnees_Cases_a_cocher[T_Donnees_Cases_a_cocher.Count - 1].caseid = Serveur_Database.String_Bdd(I_Comp, "caseid");

                string S_caseid = (T_Donnees_Cases_a_cocher[T_Donnees_Cases_a_cocher.Count - 1].caseid ?? "").Replace("'", "''");

                Code_MySql.Sql = "SELECT * FROM Rapport_Case_Dpe WHERE `caseid` = '" + S_caseid + "'";
                if (label_Licience_Ok_0_0_1.M_BDD.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `Rapport_Case_Dpe`(`caseid`) VALUES('" + S_caseid + "')";
                    // The inserted row gets only its caseid; no default values are written.
                    label_Licience_Ok_0_0_1.M_BDD.Query(false, false);
                }

                // Re-reading after a possible insert makes sure there is a row 0 for the variable
                // read below.
                Code_MySql.Sql = "SELECT * FROM Rapport_Case_Dpe WHERE `caseid` = '" + S_caseid + "'";
                label_Licience_Ok_0_0_1.M_BDD.TableBDD(false);

                // Reads variable from the first row only. When several rows share a caseid, the
                // others are ignored.
                T_Donnees_Cases_a_cocher[T_Donnees_Cases_a_cocher.Count - 1].variable = Serveur_Database.String_Bdd(0, "variable");

                // Restores the key query so the loop condition counts distinct caseids again
                // rather than the single-key result.
                Code_MySql.Sql = "SELECT `caseid` FROM Rapport_Case_Dpe WHERE 1 GROUP BY `caseid`";

            }

            Donnees_Cases_a_cocher = T_Donnees_Cases_a_cocher;

        }


        public static List<C_Donnees_Cases_a_cocher> Donnees_Cases_a_cocher
        {
            get
            {
                if (_Donnees_Cases_a_cocher == null)
                {
                    Creer_Donnees_Cases_a_cocher();
                }
                return _Donnees_Cases_a_cocher;
            }
            set
            {
                _Donnees_Cases_a_cocher = value;
            }
        }

        /// <summary>
        /// Returns or replaces the cache without building it, so it is null until a load or an
        /// assignment.
        /// </summary>
        public static List<C_Donnees_Cases_a_cocher> Donnees_Cases_a_cocher_SansCreation
        {
            get
            {
                return _Donnees_Cases_a_cocher;
            }
            set
            {
                _Donnees_Cases_a_cocher = value;
            }
        }


    }
}
