/*
 * Builds and caches static lists of entries, one list per lookup table of the TorlaVo database:
 * Ctrl_Elec_Crit, Ctrl_Gaz_Crit, Generique, Qualification_Mu_matrice and EDL_adjectifs. Each
 * Liste_ class pairs a private static field with a property whose getter calls the class's Creer
 * method on first read. Creer points M_BDD_MULTICRITERE at the TorlaVo base and runs a GROUP BY
 * query for the distinct keys, making one entry per key that holds only that key. It then queries
 * each key again and inserts a row with default values when none is found. All statements pass
 * through the shared Code_MySql.Sql text, so each one must be assigned just before the TableBDD or
 * Query call that runs it, and the _SansCreation properties read or replace a cache without
 * building it.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{

    /// <summary>
    /// Holds one Ctrl_Elec_Crit key. Creer_Ctrl_Elec_criteres fills only ref_parties, so NomParties
    /// stays null on every entry it builds.
    /// </summary>
    public class C_Ctrl_Elec_criteres
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Ctrl_Elec_criteres()
        {
        }

        /// <summary>
        /// Copies both values as given, with no check for null or empty strings.
        /// </summary>
        public C_Ctrl_Elec_criteres(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }

        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }
    }

    /// <summary>
    /// Keeps the distinct ref_parties of Ctrl_Elec_Crit in a static list that all callers share.
    /// Instances of this class hold no state.
    /// </summary>
    public class Liste_Ctrl_Elec_criteres
    {
        /// <summary>
        /// Null until the first read of Ctrl_Elec_criteres or an explicit assignment. While it is
        /// null, the next read queries the database again.
        /// </summary>
        private static List<C_Ctrl_Elec_criteres> _Ctrl_Elec_criteres;

        public Liste_Ctrl_Elec_criteres()
        {

        }

        /// <summary>
        /// Rebuilds the list from the database and replaces the cache, whether or not the cache was
        /// already filled.
        /// </summary>
        public static void Creer_Ctrl_Elec_criteres()
        {
            List<C_Ctrl_Elec_criteres> T_Ctrl_Elec_criteres = new List<C_Ctrl_Elec_criteres>();
            // Chooses the database that the shared M_BDD_MULTICRITERE connection targets. It has
            // to be set before any query below runs.
            label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Type_base = en_type_base.BDD_TorlaVo;

            // GROUP BY returns one row per distinct ref_parties, so a key repeated in the table
            // still gives a single entry.
            Code_MySql.Sql = "SELECT `ref_parties` FROM Ctrl_Elec_Crit WHERE 1 GROUP BY `ref_parties`";
            // The condition calls TableBDD on every pass, so Code_MySql.Sql must keep this key
            // query until the loop ends. That is why the per-key queries sit in a second loop.
            for (int I_Comp = 0; I_Comp < label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count; I_Comp++)
            {
                T_Ctrl_Elec_criteres.Add(new C_Ctrl_Elec_criteres());
                // Reads column ref_parties of row I_Comp from the result just fetched, so entries
                // follow that result's row order.
                T_Ctrl_Elec_criteres[T_Ctrl_Elec_criteres.Count - 1].ref_parties = Serveur_Database.String_Bdd(I_Comp, "ref_parties");
            }

            for (int I_Comp = 0; I_Comp < T_Ctrl_Elec_criteres.Count; I_Comp++)
            {
                // Doubling single quotes keeps the key inside the SQL literal, for example ab'c
                // becomes ab''c. A null key is treated as an empty string.
                string S_ref_parties = (T_Ctrl_Elec_criteres[I_Comp].ref_parties ?? "").Replace("'", "''");

                Code_MySql.Sql = "SELECT * FROM Ctrl_Elec_Crit WHERE `ref_parties` = '" + S_ref_parties + "'";
                // A row is inserted only when this per-key query returns nothing. An existing row
                // is left as it is.
                if (label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `Ctrl_Elec_Crit`(`ref_parties`) VALUES('" + S_ref_parties + "')";
                    // The INSERT sets only ref_parties. The UPDATE that follows then fills
                    // NomParties, so the two Query calls must keep this order.
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);

                    // Newly inserted rows get "Ni" as their NomParties.
                    Code_MySql.Sql = "UPDATE `Ctrl_Elec_Crit` SET `NomParties` = '" + "Ni" + "'";

                    // The WHERE clause limits the UPDATE to the inserted row, even when
                    // ref_parties is empty.
                    Code_MySql.Sql += " WHERE `ref_parties` = '" + S_ref_parties + "';";

                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);
                }

            }

            // Assigns through the property setter, so the static cache now holds the new list.
            // Entries keep NomParties null even when the database row has a value.
            Ctrl_Elec_criteres = T_Ctrl_Elec_criteres;

        }


        /// <summary>
        /// On first read, the getter runs Creer_Ctrl_Elec_criteres; later reads return the cached
        /// list without querying. Assigning null forces a rebuild on the next read.
        /// </summary>
        public static List<C_Ctrl_Elec_criteres> Ctrl_Elec_criteres
        {
            get
            {
                if (_Ctrl_Elec_criteres == null)
                {
                    Creer_Ctrl_Elec_criteres();
                }
                return _Ctrl_Elec_criteres;
            }
            set
            {
                _Ctrl_Elec_criteres = value;
            }
        }


    }

    /// <summary>
    /// Has the same layout as C_Ctrl_Elec_criteres but holds Ctrl_Gaz_Crit keys. The list builder
    /// fills only ref_parties.
    /// </summary>
    public class C_Ctrl_Gaz_criteres
    {
        private string _ref_parties;
        private string _NomParties;

        public C_Ctrl_Gaz_criteres()
        {
        }

        public C_Ctrl_Gaz_criteres(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }

        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }
    }

    /// <summary>
    /// Keeps the distinct ref_parties of Ctrl_Gaz_Crit in a static list, built the same way as the
    /// Ctrl_Elec_Crit list.
    /// </summary>
    public class Liste_Ctrl_Gaz_criteres
    {
        private static List<C_Ctrl_Gaz_criteres> _Ctrl_Gaz_criteres;

        public Liste_Ctrl_Gaz_criteres()
        {

        }


        /// <summary>
        /// Runs the same two-pass build as Creer_Ctrl_Elec_criteres, against Ctrl_Gaz_Crit. The
        /// only change in the inserted defaults is an empty NomParties instead of "Ni".
        /// </summary>
        public static void Creer_Ctrl_Gaz_criteres()
        {
            List<C_Ctrl_Gaz_criteres> T_Ctrl_Gaz_criteres = new List<C_Ctrl_Gaz_criteres>();
            label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Type_base = en_type_base.BDD_TorlaVo;

            Code_MySql.Sql = "SELECT `ref_parties` FROM Ctrl_Gaz_Crit WHERE 1 GROUP BY `ref_parties`";
            for (int I_Comp = 0; I_Comp < label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count; I_Comp++)
            {
                T_Ctrl_Gaz_criteres.Add(new C_Ctrl_Gaz_criteres());
                T_Ctrl_Gaz_criteres[T_Ctrl_Gaz_criteres.Count - 1].ref_parties = Serveur_Database.String_Bdd(I_Comp, "ref_parties");
            }

            for (int I_Comp = 0; I_Comp < T_Ctrl_Gaz_criteres.Count; I_Comp++)
            {
                string S_ref_parties = (T_Ctrl_Gaz_criteres[I_Comp].ref_parties ?? "").Replace("'", "''");

                Code_MySql.Sql = "SELECT * FROM Ctrl_Gaz_Crit WHERE `ref_parties` = '" + S_ref_parties + "'";
                if (label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `Ctrl_Gaz_Crit`(`ref_parties`) VALUES('" + S_ref_parties + "')";
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);

                    // New rows get an empty string in NomParties, not NULL.
                    Code_MySql.Sql = "UPDATE `Ctrl_Gaz_Crit` SET `NomParties` = '" + "" + "'";

                    // The WHERE clause limits the UPDATE to the inserted row, even when
                    // ref_parties is empty.
                    Code_MySql.Sql += " WHERE `ref_parties` = '" + S_ref_parties + "';";

                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);


                }

            }
            // Replaces the cache through the setter, so later reads of Ctrl_Gaz_criteres return
            // this list without querying.
            Ctrl_Gaz_criteres = T_Ctrl_Gaz_criteres;
        }


        /// <summary>
        /// On first read, the getter runs Creer_Ctrl_Gaz_criteres; assigning null makes the next
        /// read rebuild.
        /// </summary>
        public static List<C_Ctrl_Gaz_criteres> Ctrl_Gaz_criteres
        {
            get
            {
                if (_Ctrl_Gaz_criteres == null)
                {
                    Creer_Ctrl_Gaz_criteres();
                }
                return _Ctrl_Gaz_criteres;
            }
            set
            {
                _Ctrl_Gaz_criteres = value;
            }
        }

        /// <summary>
        /// Reads or replaces the cache without triggering a build, so it returns null when nothing
        /// has loaded the list yet. Callers have to handle that case.
        /// </summary>
        public static List<C_Ctrl_Gaz_criteres> Ctrl_Gaz_criteres_SansCreation
        {
            get
            {
                return _Ctrl_Gaz_criteres;
            }
            set
            {
                _Ctrl_Gaz_criteres = value;
            }
        }

    }

    /// <summary>
    /// Holds one Generique entry. The builder fills only Index, leaving Type_Composant and
    /// Description_Composant null in memory.
    /// </summary>
    public class C_Description_criteres
    {
        private string _Index;
        private string _Type_Composant;
        private string _Description_Composant;

        public C_Description_criteres()
        {
        }

        public C_Description_criteres(string __Index, string __Type_Composant, string __Description_Composant)
        {
            _Index = __Index;
            _Type_Composant = __Type_Composant;
            _Description_Composant = __Description_Composant;
        }

        public string Index
        {
            get
            {
                return _Index;
            }
            set
            {
                _Index = value;
            }
        }

        public string Type_Composant
        {
            get
            {
                return _Type_Composant;
            }
            set
            {
                _Type_Composant = value;
            }
        }

        public string Description_Composant
        {
            get
            {
                return _Description_Composant;
            }
            set
            {
                _Description_Composant = value;
            }
        }
    }

    public class Liste_Description_criteres
    {
        private static List<C_Description_criteres> _Description_criteres;

        public Liste_Description_criteres()
        {

        }

        /// <summary>
        /// Builds the Generique list keyed on Index, in the same two passes as the criteria lists.
        /// </summary>
        public static void Creer_Liste_Description_criteres()
        {
            List<C_Description_criteres> T_Description_criteres = new List<C_Description_criteres>();
            label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Type_base = en_type_base.BDD_TorlaVo;

            // Index is quoted with backticks because INDEX is a reserved word in MySQL, and the
            // same quoting is used in every statement below.
            Code_MySql.Sql = "SELECT `Index` FROM Generique WHERE 1 GROUP BY `Index`";
            for (int I_Comp = 0; I_Comp < label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count; I_Comp++)
            {
                T_Description_criteres.Add(new C_Description_criteres());
                T_Description_criteres[T_Description_criteres.Count - 1].Index = Serveur_Database.String_Bdd(I_Comp, "Index");
            }

            for (int I_Comp = 0; I_Comp < T_Description_criteres.Count; I_Comp++)
            {
                // Doubles single quotes in the key for the literals below, and treats a null Index
                // as an empty string.
                string S_Index = (T_Description_criteres[I_Comp].Index ?? "").Replace("'", "''");

                Code_MySql.Sql = "SELECT * FROM Generique WHERE `Index` = '" + S_Index + "'";
                if (label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `Generique`(`Index`) VALUES('" + S_Index + "')";
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);
                    // A new row gets Type_Composant "Mental" and an empty Description_Composant,
                    // both set in one UPDATE after the INSERT.
                    Code_MySql.Sql = "UPDATE `Generique` SET `Type_Composant` = '" + "Mental" + "'"
                    + ", `Description_Composant` = '" + "" + "'";
                    // The WHERE clause limits the UPDATE to the inserted row, even when the Index
                    // is empty.
                    Code_MySql.Sql += " WHERE `Index` = '" + S_Index + "';";
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);
                }

            }
            // Replaces the static cache with the list built here.
            Description_criteres = T_Description_criteres;
        }


        /// <summary>
        /// On first read, the getter runs Creer_Liste_Description_criteres; later reads return the
        /// cached list.
        /// </summary>
        public static List<C_Description_criteres> Description_criteres
        {
            get
            {
                if (_Description_criteres == null)
                {
                    Creer_Liste_Description_criteres();
                }
                return _Description_criteres;
            }
            set
            {
                _Description_criteres = value;
            }
        }

    }

    public class C_Diag_assainissement
    {
        private long _ref;
        private string _tableaux;
        private string _Criteres;
        private string _Presence;
        private string _Realisation;
        private string _Etat_conservation;
        private string _Fonctionnement;
        private string _Amelioration;

        public C_Diag_assainissement()
        {
        }

        public C_Diag_assainissement(long __ref, string __tableaux, string __Criteres, string __Presence, string __Realisation, string __Etat_conservation, string __Fonctionnement, string __Amelioration)
        {
            _ref = __ref;
            _tableaux = __tableaux;
            _Criteres = __Criteres;
            _Presence = __Presence;
            _Realisation = __Realisation;
            _Etat_conservation = __Etat_conservation;
            _Fonctionnement = __Fonctionnement;
            _Amelioration = __Amelioration;
        }

        /// <summary>
        /// The @ prefix lets the C# keyword ref serve as the property name.
        /// </summary>
        public long @ref
        {
            get
            {
                return _ref;
            }
            set
            {
                _ref = value;
            }
        }

        public string tableaux
        {
            get
            {
                return _tableaux;
            }
            set
            {
                _tableaux = value;
            }
        }

        public string Criteres
        {
            get
            {
                return _Criteres;
            }
            set
            {
                _Criteres = value;
            }
        }

        public string Presence
        {
            get
            {
                return _Presence;
            }
            set
            {
                _Presence = value;
            }
        }

        public string Realisation
        {
            get
            {
                return _Realisation;
            }
            set
            {
                _Realisation = value;
            }
        }

        public string Etat_conservation
        {
            get
            {
                return _Etat_conservation;
            }
            set
            {
                _Etat_conservation = value;
            }
        }

        public string Fonctionnement
        {
            get
            {
                return _Fonctionnement;
            }
            set
            {
                _Fonctionnement = value;
            }
        }

        public string Amelioration
        {
            get
            {
                return _Amelioration;
            }
            set
            {
                _Amelioration = value;
            }
        }
    }

    public class Liste_Diag_assainissement
    {
        private static List<C_Diag_assainissement> _Diag_assainissement;

        public Liste_Diag_assainissement()
        {

        }

        /// <summary>
        /// Runs the same two-pass build as the other lists, keyed on the numeric ref column of
        /// Qualification_Mu_matrice.
        /// </summary>
        public static void Creer_Diag_assainissement()
        {
            List<C_Diag_assainissement> T_Diag_assainissement = new List<C_Diag_assainissement>();
            label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Type_base = en_type_base.BDD_TorlaVo;

            // Groups on ref, so each distinct number yields one entry.
            Code_MySql.Sql = "SELECT `ref` FROM Qualification_Mu_matrice WHERE 1 GROUP BY `ref`";
            for (int I_Comp = 0; I_Comp < label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count; I_Comp++)
            {
                T_Diag_assainissement.Add(new C_Diag_assainissement());
                // Keys are held as long, so they need no quote doubling when put into the
                // statements below.
                T_Diag_assainissement[T_Diag_assainissement.Count - 1].@ref = Serveur_Database.Long_Bdd(I_Comp, "ref");
            }

            for (int I_Comp = 0; I_Comp < T_Diag_assainissement.Count; I_Comp++)
            {
                // The number's text goes straight into the quoted literal; it holds no quote, so
                // no escaping is applied.
                Code_MySql.Sql = "SELECT * FROM Qualification_Mu_matrice WHERE `ref` = '" + T_Diag_assainissement[I_Comp].@ref + "'";
                if (label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `Qualification_Mu_matrice`(`ref`) VALUES('" + T_Diag_assainissement[I_Comp].@ref + "')";
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);
                    // A new row gets empty strings in all seven text columns from one UPDATE,
                    // which the WHERE limits to that ref.
                    Code_MySql.Sql = "UPDATE `Qualification_Mu_matrice` SET `tableaux` = '" + "" + "'"
                    + ", `Criteres` = '" + "" + "'"
                    + ", `Presence` = '" + "" + "'"
                    + ", `Realisation` = '" + "" + "'"
                    + ", `Etat_conservation` = '" + "" + "'"
                    + ", `Fonctionnement` = '" + "" + "'"
                    + ", `Amelioration` = '" + "" + "'" + " WHERE `ref` = '" + T_Diag_assainissement[I_Comp].@ref + "';";
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);

                }

            }

            // Replaces the static cache with the list built here.
            Diag_assainissement = T_Diag_assainissement;

        }


        /// <summary>
        /// On first read, the getter runs Creer_Diag_assainissement; assigning null forces a
        /// rebuild on the next read.
        /// </summary>
        public static List<C_Diag_assainissement> Diag_assainissement
        {
            get
            {
                if (_Diag_assainissement == null)
                {
                    Creer_Diag_assainissement();
                }
                return _Diag_assainissement;
            }
            set
            {
                _Diag_assainissement = value;
            }
        }

        /// <summary>
        /// Returns the cache as it stands, which may be null, without running
        /// Creer_Diag_assainissement.
        /// </summary>
        public static List<C_Diag_assainissement> Diag_assainissement_SansCreation
        {
            get
            {
                return _Diag_assainissement;
            }
            set
            {
                _Diag_assainissement = value;
            }
        }
    }

    /// <summary>
    /// Holds one EDL_adjectifs key with the same two fields as the criteria entries. Only
    /// ref_parties is filled by the builder.
    /// </summary>
    public class C_EDL_adjectifs
    {
        private string _ref_parties;
        private string _NomParties;

        public C_EDL_adjectifs()
        {
        }

        public C_EDL_adjectifs(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }

        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }
    }

    public class Liste_EDL_adjectifs
    {
        private static List<C_EDL_adjectifs> _EDL_adjectifs;

        public Liste_EDL_adjectifs()
        {

        }

        /// <summary>
        /// Builds the EDL_adjectifs list with the same steps as the criteria lists: select keys,
        /// insert a row when absent, then apply the default update. New rows get an empty
        /// NomParties.
        /// </summary>
        public static void Creer_EDL_adjectifs()
        {
            List<C_EDL_adjectifs> T_EDL_adjectifs = new List<C_EDL_adjectifs>();
            label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Type_base = en_type_base.BDD_TorlaVo;


            // Unlike the criteria queries, the table name is quoted with backticks here, but the
            // query is the same distinct-key select.
            Code_MySql.Sql = "SELECT `ref_parties` FROM `EDL_adjectifs` WHERE 1 GROUP BY `ref_parties`";
            for (int I_Comp = 0; I_Comp < label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count; I_Comp++)
            {
                T_EDL_adjectifs.Add(new C_EDL_adjectifs());
                T_EDL_adjectifs[T_EDL_adjectifs.Count - 1].ref_parties = Serveur_Database.String_Bdd(I_Comp, "ref_parties");
            }

            for (int I_Comp = 0; I_Comp < T_EDL_adjectifs.Count; I_Comp++)
            {
                string S_ref_parties = (T_EDL_adjectifs[I_Comp].ref_parties ?? "").Replace("'", "''");

                Code_MySql.Sql = "SELECT * FROM EDL_adjectifs WHERE `ref_parties` = '" + S_ref_parties + "'";
                if (label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.TableBDD(false).Rows.Count == 0)
                {
                    Code_MySql.Sql = "INSERT INTO `EDL_adjectifs`(`ref_parties`) VALUES('" + S_ref_parties + "')";
                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);
                    Code_MySql.Sql = "UPDATE `EDL_adjectifs` SET `NomParties` = '" + "" + "'";

                    // The WHERE clause limits the UPDATE to the inserted row, even when
                    // ref_parties is empty.
                    Code_MySql.Sql += " WHERE `ref_parties` = '" + S_ref_parties + "';";

                    label_Licience_Ok_0_0_1.M_BDD_MULTICRITERE.Query(false, false);

                }

            }

            EDL_adjectifs = T_EDL_adjectifs;

        }
        /// <summary>
        /// On first read, the getter runs Creer_EDL_adjectifs; later reads return the cache.
        /// </summary>
        public static List<C_EDL_adjectifs> EDL_adjectifs
        {
            get
            {
                if (_EDL_adjectifs == null)
                {
                    Creer_EDL_adjectifs();
                }
                return _EDL_adjectifs;
            }
            set
            {
                _EDL_adjectifs = value;
            }
        }

        /// <summary>
        /// Reads or assigns the cache without a lazy build, so it is null until something loads or
        /// assigns the list.
        /// </summary>
        public static List<C_EDL_adjectifs> EDL_adjectifs_SansCreation
        {
            get
            {
                return _EDL_adjectifs;
            }
            set
            {
                _EDL_adjectifs = value;
            }
        }

    }

    /// <summary>
    /// A two-field holder with the same layout as C_EDL_adjectifs.
    /// </summary>
    public class C_EDL_nom_commun
    {
        private string _ref_parties;
        private string _NomParties;

        public C_EDL_nom_commun()
        {
        }

        public C_EDL_nom_commun(string __ref_parties, string __NomParties)
        {
            _ref_parties = __ref_parties;
            _NomParties = __NomParties;
        }

        public string ref_parties
        {
            get
            {
                return _ref_parties;
            }
            set
            {
                _ref_parties = value;
            }
        }

        public string NomParties
        {
            get
            {
                return _NomParties;
            }
            set
            {
                _NomParties = value;
            }
        }
    }

}
