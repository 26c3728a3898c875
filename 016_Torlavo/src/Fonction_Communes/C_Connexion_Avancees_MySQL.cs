/*
 * Declares static helpers for MySQL connections, table maintenance and data export, plus two plain
 * holders of settings and paths. As the bodies stand, every method ignores its arguments and
 * either does nothing or returns its return type's default: false for bool, null for string, List
 * and object, and 0 for long. The only state is in the private fields behind C_Connexion_Type's
 * properties and in C_Liaison_MDB's public static strings. Both are null until a caller assigns
 * them, and no method here reads or writes them.
 */
using Torlavo.Fonctions_DiversesTorlavo;
using RalsaLin.DAO;
using Microsoft.VisualBasic.CompilerServices;
using MySql.Data.MySqlClient;
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// The class has no fields, so calls share no state and can be made in any order. An
    /// OuvrirConnexion call does not need to come before the other methods, and a FermerConnexion
    /// or FermerConnexionAll call does not need to come after.
    /// </summary>
    internal class C_Connexion_Avancees_MySQL
    {
        /// <summary>
        /// Pairs a name with an untyped value in two public fields. There is no constructor, so
        /// both fields stay null until set.
        /// </summary>
        private class Tableau_Values
        {
            public string GetName;

            public object GetValue;
        }

        /// <summary>
        /// Returns false for every input, including null or empty paths and passwords.
        /// </summary>
        internal static bool Mettre_mot_de_passe_BDD(string _RepertoireBase, string _NomBase, string NewPwd, string _old_password)
        {
            return default(bool);
        }

        /// <summary>
        /// The DataSet passed by ref comes back as the same reference the caller gave, because the
        /// body never assigns it. The result is always false, with or without a custom requete.
        /// </summary>
        internal static bool Datasetdelatable_From_BDD_tr(ref DataSet ds, string _RepertoireBase, string _NomBase, string _pwd, string _NomTable, string requete = "")
        {
            return default(bool);
        }

        /// <summary>
        /// Returns false whatever the reader state and the three counters are. The reader is passed
        /// by ref but is not advanced or replaced.
        /// </summary>
        private static bool reader_Read(ref MySqlDataReader _reader, int _etape, int _nb_row, int nb)
        {
            return default(bool);
        }

        /// <summary>
        /// Each of the three column-name converters returns null rather than the input. A caller
        /// that concatenates the result gets the input dropped, and a caller that dereferences it
        /// throws.
        /// </summary>
        internal static string Corriger_ColonnesRequetes_To_MySQL(string _Requete, string _Table)
        {
            return default(string);
        }

        internal static string Corriger_NomColonnes_From_MySQL(string _colonne, string _Table)
        {
            return default(string);
        }

        internal static string Corriger_NomColonnes_To_MySQL(string _colonne, string _Table)
        {
            return default(string);
        }

        /// <summary>
        /// Returns false for any host, port, login and SSL-mode strings. No connection is
        /// attempted, so the result does not depend on whether the server is reachable.
        /// </summary>
        internal static bool TesterConexionBDD(string _sqlHost, string _sqlDatabase, string _sqllogin, string _sqlpassword, string _sqlPort, string _mysqlsslmode)
        {
            return default(bool);
        }

        /// <summary>
        /// Returns false even when cnx is null.
        /// </summary>
        private static bool _PingConnexion(MySqlConnection cnx)
        {
            return default(bool);
        }

        private static void _FermerEtSupprimerConnexion(MySqlConnection cnx, string _key)
        {
        }

        internal static void OuvrirConnexion(string _RepertoireBase, string _NomBase, string _pwd)
        {
        }

        internal static void FermerConnexion(string _RepertoireBase, string _NomBase)
        {
        }

        internal static void ReInitialiser_DataConnexionBDD(string _RepertoireBase, string _NomBase)
        {
        }

        internal static void FermerConnexionAll()
        {
        }

        /// <summary>
        /// Returns null, not an empty list, so callers must test for null before a foreach or
        /// reading Count.
        /// </summary>
        internal static List<string> Lister_Table_dans_BDD(string _RepertoireBase, string _NomBase, string _pwd)
        {
            return default(List<string>);
        }

        internal static void DELETE_Dans_Table_MDB(string _RepertoireBase, string _NomBase, string _Nomtable, string _pwd, string condition)
        {
        }

        internal static void DROP_TABLE_MDB(string _RepertoireBase, string _NomBase, string _Nomtable, string _pwd)
        {
        }

        internal static void Copier_TABLE_MDB(string _RepertoireBase, string _NomBase, string _Nomtable, string Nomtable_new, string _pwd)
        {
        }

        /// <summary>
        /// Returns null, so a caller that builds SQL from the ID column name gets no name back.
        /// </summary>
        private static string Get_Col_ID_name(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return default(string);
        }

        /// <summary>
        /// Both field-listing methods return null rather than an empty
        /// List&lt;C_Champs_Tables_DB&gt;.
        /// </summary>
        internal static List<C_Champs_Tables_DB> ListeDesChamps_Dans_Table_Indexes(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return default(List<C_Champs_Tables_DB>);
        }

        internal static List<C_Champs_Tables_DB> ListeDesChamps_Dans_Table_complete(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return default(List<C_Champs_Tables_DB>);
        }

        /// <summary>
        /// Returns null for every type name, including ones that look like known SQL types.
        /// </summary>
        internal static string Conversin_C_Champs_Tables_DB_Types_to_SQLite(string _type_champ)
        {
            return default(string);
        }

        internal static void Create_Database(string _RepertoireBase, string _NomBase, string _pwd = "")
        {
        }

        internal static void CreerColonnesTable(string _RepertoireBase, string _NomBase, string Table, string _pwd, List<DataColumn> col)
        {
        }

        internal static void CreateColumn(string _RepertoireBase, string _NomBase, DataColumn masterColumn, string tableName, string _pwd = "")
        {
        }

        /// <summary>
        /// In C#, the [Optional] ref parameter sResultat can only be left out in COM interop calls,
        /// so ordinary C# callers must still pass a variable. The body does not change that
        /// variable, so it keeps whatever the caller stored there.
        /// </summary>
        internal static void SendCustomSqlCommand(string _RepertoireBase, string _NomBase, string cmd, string _pwd, [Optional, DefaultParameterValue("")] ref string sResultat)
        {
        }

        /// <summary>
        /// Returns 0 as the affected-row count for any request, so a caller cannot tell this result
        /// from a query that matched no rows.
        /// </summary>
        internal static long MiseAjourDeLaTable(string _RepertoireBase, string _NomBase, string _Nomtable, string _pwd, string requete)
        {
            return default(long);
        }

        /// <summary>
        /// Returns 0 whether ignoreList is null, empty or filled.
        /// </summary>
        internal static long Duplicate_rows_Dans_Table(string _RepertoireBase, string _NomBase, string _Nomtable, string _pwd, string idName, string id, List<string> ignoreList = null)
        {
            return default(long);
        }

        internal static void Verifier_index_Table(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, Type _Type_Classe)
        {
        }

        /// <summary>
        /// The trailing parameters use [Optional] and [DefaultParameterValue] rather than C#
        /// default values. As with sResultat, the ref Control for progress must still be passed by
        /// C# callers. It is not updated, and the method returns 0.
        /// </summary>
        internal static long Insert_Ou_Update_Dans_Table_ViaClass(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, object _Donnees_Classe, int _NbLignesDonnees_Classe, Type _Type_Classe, [Optional, DefaultParameterValue(false)] bool _Update_Lignes, [Optional, DefaultParameterValue("")] string _Condition_Update, [Optional, DefaultParameterValue("")] string _Champ_IdABannir, [Optional, DefaultParameterValue(null)] ref Control _label_avancement)
        {
            return default(long);
        }

        /// <summary>
        /// Returns 0 without comparing the lengths of variable_titres and variable_donnees.
        /// </summary>
        internal static long Enregistrer_un_tableau_de_valeur_To_MDB(string _RepertoireBase, string _NomBase, string _Nomtable, string _Pwd, string[] variable_titres, object[] variable_donnees, bool _Update_Lignes = false, string _Condition_Update = "")
        {
            return default(long);
        }

        /// <summary>
        /// Returns null for any input object, including strings.
        /// </summary>
        private static object Insert_Ou_Update_Dans_Table_ViaClass_fn_retourne_string(object variable_donnees_class)
        {
            return default(object);
        }

        internal static void ADDPRIMARYKEY_BaseCentrale_Admin(string _RepertoireBase, string _NomBase, string _pwd, string _Nomtable, string _nom_champ_ID)
        {
        }

        /// <summary>
        /// Returns null, not the filtered or original string.
        /// </summary>
        private static string Insert_Ou_Update_Dans_Table_Via_TblObjets_fn_filtrer_champ_string(string champ_db_value)
        {
            return default(string);
        }
    }
    /// <summary>
    /// Groups the settings for one database connection, with each property a plain pass-through to
    /// its private field and no validation. The port and SSL mode are held as strings, so values
    /// such as "3306" or "Required" are stored exactly as given. type_de_connexion starts at the
    /// default of C_Connexion_Type_Connexions.
    /// </summary>
    public class C_Connexion_Type
    {
        private C_Connexion_Type_Connexions _type_de_connexion;

        private string _nom_de_donnee_corrige;

        private string _sqlHost;

        private string _sqlDatabase;

        private string _mysqlsslmode;

        private string _sqlPort;

        private string _sqllogin;

        private string _sqlpassword;

        public string nom_de_donnee_corrige
        {
            get
            {
                return _nom_de_donnee_corrige;
            }
            set
            {
                _nom_de_donnee_corrige = value;
            }
        }

        public string sqlHost
        {
            get
            {
                return _sqlHost;
            }
            set
            {
                _sqlHost = value;
            }
        }

        public string sqlDatabase
        {
            get
            {
                return _sqlDatabase;
            }
            set
            {
                _sqlDatabase = value;
            }
        }

        public string mysqlsslmode
        {
            get
            {
                return _mysqlsslmode;
            }
            set
            {
                _mysqlsslmode = value;
            }
        }

        public string sqlPort
        {
            get
            {
                return _sqlPort;
            }
            set
            {
                _sqlPort = value;
            }
        }

        public string sqllogin
        {
            get
            {
                return _sqllogin;
            }
            set
            {
                _sqllogin = value;
            }
        }

        public string sqlpassword
        {
            get
            {
                return _sqlpassword;
            }
            set
            {
                _sqlpassword = value;
            }
        }

        public C_Connexion_Type_Connexions type_de_connexion
        {
            get
            {
                return _type_de_connexion;
            }
            set
            {
                _type_de_connexion = value;
            }
        }
    }
    /// <summary>
    /// Public static strings shared across the whole process. Each starts null, and any code can
    /// reassign it at any time without locking.
    /// </summary>
    public class C_Liaison_MDB
    {
        public static string Dossier_Client_Terrain_To_XML;

        public static string Dossier_Client_To_Base_Centrale;

        public static string DataDLLWrite_ERNMTSAV;

        public static string Dossier_Client_From_Base_Centrale;

        public static string DataDLLWrite_Envoyer_Dossier_Terrain;

        public static string DataDLLWrite_Clients;

        public static string DataDLLWrite_BaseCentrale;

        public static string Base_Centrale_Extraire_Conclusions;

        public static string Base_Centrale_Extraire_AdresseWebDossier;

        public static string DataDLLWriteAll;

        public static string DataPublipostageWriteAll;
    }
    /// <summary>
    /// The StandardModule attribute marks the class as a Visual Basic module, so Visual Basic
    /// callers can use its members without naming the class.
    /// </summary>
    [global::Microsoft.VisualBasic.CompilerServices.StandardModule]
    public sealed class M_Traduction_MDB_To_Xml
    {
        /// <summary>
        /// Leaves the given path untouched and returns without effect, even for a null or missing
        /// path.
        /// </summary>
        public static void Lancer_ConversionMDB_To_XML_Partie_terrain_dossier_tr(string Chemin_Base_MDB_dossier_a_traiter)
        {
        }
    }
    /// <summary>
    /// In each of the export classes below, the void overload does nothing, and the bool overload
    /// returns false whatever the paths, exclusion list or NP_Faire_Si_Existe flag.
    /// </summary>
    public class C_Traduction_MDB_To_Xml
    {
        public static void Convertir_Base_De_Donnee(string _chemin_Base, string Pwd, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe, List<string> _liste_tables_a_exclure)
        {
        }

        public static bool Convertir_Table_dans_Base_De_Donnee(string _chemin_Base, string _NomTable, string _Pwd, string _NomTableSauvegarde, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe)
        {
            return default(bool);
        }
    }
    /// <summary>
    /// The optional _encodage and avec_message_erreur arguments do not change the result. A null
    /// _dataset or _liste_tables_a_exclure raises no exception, because neither is read.
    /// </summary>
    public class C_Traduction_DS_To_Xml
    {
        public static void Convertir_Base_De_Donnee(DataSet _dataset, string Pwd, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe, List<string> _liste_tables_a_exclure, bool avec_message_erreur = false, string _encodage = "")
        {
        }

        public static bool Convertir_Table_dans_Base_De_Donnee(DataTable _Donnees_Classe, string _NomTableSauvegarde, string _Pwd, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe, bool avec_message_erreur = false, string _encodage = "")
        {
            return default(bool);
        }
    }
    /// <summary>
    /// The DataSet passed by ref is not replaced, so the caller's reference and contents are
    /// unchanged after either call.
    /// </summary>
    public class C_Traduction_MDB_To_DataSet
    {
        public static void Convertir_Base_De_Donnee(string _chemin_Base, string Pwd, ref DataSet _base, List<string> _liste_tables_a_exclure)
        {
        }

        public static bool Convertir_Table_dans_Base_De_Donnee(string _chemin_Base, string _NomTable, string _Pwd, string _NomTableSauvegarde, ref DataSet __Base)
        {
            return default(bool);
        }
    }
    /// <summary>
    /// Returns false for every table and target folder.
    /// </summary>
    public class C_Traduction_MDB_To_CSVXml
    {
        public static bool Convertir_Table_dans_Base_De_Donnee(string _chemin_Base, string _NomTable, string _Pwd, string _NomTableSauvegarde, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe)
        {
            return default(bool);
        }
    }
    /// <summary>
    /// Adds row and column tag strings and an empty-row flag to the options of the XML variant. As
    /// the code stands, none of them affects the outcome, and the bool overload still returns
    /// false.
    /// </summary>
    public class C_Traduction_DS_To_CSVXml
    {
        public static void Convertir_Base_De_Donnee(DataSet _dataset, string Pwd, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe, List<string> _liste_tables_a_exclure, bool avec_message_erreur = false, string _encodage = "", string _balise_ligne = "", string _balise_colonne = "", bool _supprimer_lignes_vides = false)
        {
        }

        public static bool Convertir_Table_dans_Base_De_Donnee(DataTable _Donnees_Classe, string _NomTableSauvegarde, string _Pwd, string Repertoire_Sauvegarde, string Extension_fichier_de_Sauvegarde, bool NP_Faire_Si_Existe, bool avec_message_erreur = false, string _encodage = "", string _balise_ligne = "", string _balise_colonne = "", bool _supprimer_lignes_vides = false)
        {
            return default(bool);
        }
    }
}
