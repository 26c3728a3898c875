/*
 * Seven static collections are shared at type level, and the static constructor creates all of
 * them empty before the class is first used. Every other member is a static method whose
 * parameters are mostly a directory, a file name, a password and a table name. As written, the
 * methods touch none of the shared collections and read none of their arguments. Each one returns
 * null, zero, true or its return type's default, or returns with no effect. There is therefore no
 * call order to keep, and callers get those fixed values whatever they pass.
 */
using RalsaLin.DAO;
using Torlavo.Structures;
using Microsoft.VisualBasic.CompilerServices;
using MySqlX.XDevAPI.Relational;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.OleDb;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// StandardModule marks the class as a Visual Basic module, so Visual Basic code can call its
    /// members without naming the class. The class is sealed and every member is static, so nothing
    /// here depends on an instance.
    /// </summary>
    [StandardModule]
    public sealed class Mdl_Connexion_Avancees
    {
        /// <summary>
        /// Hashtable stores entries without order and accepts keys of any non-null type. Nothing in
        /// this class fills it, so since the field is internal, its contents can only come from
        /// other code in the assembly.
        /// </summary>
        internal static Hashtable ListesConnexions_Bases_de_donnees;

        /// <summary>
        /// SortedList keeps its entries ordered by key, so every key added must be comparable with
        /// the keys already present, and a null key is rejected.
        /// </summary>
        internal static SortedList SrtLstConnexion;
        /// <summary>
        /// This list follows the same ordering rule, but the three connection lists are separate
        /// instances, so an entry added to one is not visible in the others.
        /// </summary>
        internal static SortedList SrtLstConnexion_SQLite;
        internal static SortedList SrtLstConnexion_MySQL;

        /// <summary>
        /// These three sorted lists are separate, take comparable non-null keys and are not
        /// synchronized, so code that writes to them from more than one thread has to lock around
        /// each access.
        /// </summary>
        internal static SortedList SrtLstChampsIndexesBdd;
        internal static SortedList SrtLstChampsIndexesBdd_SQLite;
        internal static SortedList SrtLstChampsIndexesBdd_MySQL;

        /// <summary>
        /// Type initialization runs this once, before any static member is first used. NoInlining
        /// here and on every method below keeps the JIT from inlining the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static Mdl_Connexion_Avancees()
        {
            // Every field is assigned here, so after initialization each starts empty and none is
            // null unless code elsewhere in the assembly reassigns it.
            ListesConnexions_Bases_de_donnees = new Hashtable();
            SrtLstConnexion = new SortedList();
            SrtLstConnexion_SQLite = new SortedList();
            SrtLstConnexion_MySQL = new SortedList();
            SrtLstChampsIndexesBdd = new SortedList();
            SrtLstChampsIndexesBdd_SQLite = new SortedList();
            SrtLstChampsIndexesBdd_MySQL = new SortedList();
        }

        /// <summary>
        /// Returns null for every input, so a caller that reads Rows or Columns on the result
        /// without a null check throws NullReferenceException. When omitted, requete is an empty
        /// string and _Pas_de_testDAO is false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataTable Charger_DataTable_Pour_Base_Avec_Images(string _RepertoireBase, string _NomBase, string _pwd, string _NomTable, string requete = "", bool _Pas_de_testDAO = false)
        {
            return null;
        }

        /// <summary>
        /// Returns at once without using chemin_base_icone, so nothing is created or changed on
        /// disk.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_base_liste_image(string chemin_base_icone)
        {
        }


        /// <summary>
        /// Returns without reading the list or the two flags, and the caller's _liste_icones comes
        /// back exactly as passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Enregistrer_liste_image_dans_base(List<C_Icones_Base> _liste_icones, string repertoire_base_icone, string _NomFichierIcones, string _NomTable, bool supprimer_base_avant_enregistrement, bool effacter_table)
        {
        }

        /// <summary>
        /// Updates none of the shared collections, so a later Get_Connexion_type call behaves the
        /// same whether or not this ran first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Initialiser_Connexion_type(string _RepertoireBase, string _NomBase)
        {
        }

        /// <summary>
        /// Returns the default of C_Connexion_Type_Connexions (null for a class, the zero value for
        /// an enum or struct). It never assigns _NomBase, so the caller's variable comes back
        /// unchanged even though it is passed by ref.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Connexion_Type_Connexions Get_Connexion_type(string _RepertoireBase, ref string _NomBase)
        {
            return default(C_Connexion_Type_Connexions);
        }

        /// <summary>
        /// Returns null for every directory and name, and leaves the by-ref _NomBase untouched.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Connexion_Type Get_Connexion_type_Complet(string _RepertoireBase, ref string _NomBase)
        {
            return null;
        }

        /// <summary>
        /// Leaves _Connexion_Type as it was, so the caller's reference, null or not, is the same
        /// after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void Get_Connexion_type_Complet_Data_MySQL(ref C_Connexion_Type _Connexion_Type, string _RepertoireBase, string _NomBase)
        {
        }

        /// <summary>
        /// Always returns true without comparing _old_password or applying NewPwd. A true result
        /// does not show that any password was checked or changed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Mettre_mot_de_passe_BDD(string _RepertoireBase, string _NomBase, string NewPwd, string _old_password)
        {
            return true;
        }

        /// <summary>
        /// Returns null whatever the arguments, including the optional query text and flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataSet Charger_DataSet_Force_MDB(string _RepertoireBase, string _NomBase, string _pwd, string _NomTable, string requete = "", bool _Pas_de_testDAO = false)
        {
            return null;
        }

        /// <summary>
        /// Returns null. listesColonnes may be omitted, in which case it is null, and it is not
        /// read either way.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataSet Datasetdelatable_From_XML(string _Repertoire_fichier, string _nom_fichier, string _NomTable, string _Pwd, List<string> listesColonnes = null)
        {
            return null;
        }

        /// <summary>
        /// Returns null without parsing _xml_table, so even well-formed XML yields no DataSet.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataSet Datasetdelatable_From_XML_From_String(string _xml_table, string _NomTable, List<string> listesColonnes = null)
        {
            return null;
        }

        /// <summary>
        /// Returns null for every path, name and password.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataSet Datasetdelatable_From_CSVXML(string _Repertoire_fichier, string _nom_fichier, string _NomTable, string _Pwd)
        {
            return null;
        }

        /// <summary>
        /// Returns null and does not call Datasetdelatable_From_BDD_tr, so its result does not
        /// depend on that helper.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static DataSet Datasetdelatable_From_BDD(string _RepertoireBase, string _NomBase, string _pwd, string _NomTable, string requete = "", bool _Pas_de_testDAO = false)
        {
            return null;
        }

        /// <summary>
        /// Always returns true and leaves ds untouched, so the caller's DataSet reference, null or
        /// not, comes back as it went in.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool Datasetdelatable_From_BDD_tr(ref DataSet ds, string _RepertoireBase, string _NomBase, string _pwd, string _NomTable, string requete = "")
        {
            return true;
        }

        /// <summary>
        /// Leaves ds and its tables unchanged whatever requete holds.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Filtrage_pour_TOP_Requetes(ref DataSet ds, string requete)
        {
        }

        /// <summary>
        /// Opens nothing and adds no entry to the connection lists, and none of the methods below
        /// relies on it having been called first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void OuvrirConnexion(string _RepertoireBase, string _NomBase, string _pwd)
        {
        }

        /// <summary>
        /// Like the other connection methods here, it returns without touching the shared
        /// collections. Calling it before or after OuvrirConnexion, or twice, makes no difference.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void FermerConnexion(string _RepertoireBase, string _NomBase)
        {
        }

        /// <summary>
        /// Resets nothing. The shared collections keep whatever other code in the assembly has put
        /// in them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ReInitialiser_DataConnexionBDD(string _RepertoireBase, string _NomBase)
        {
        }

        /// <summary>
        /// Returns without clearing ListesConnexions_Bases_de_donnees or any of the sorted lists.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void FermerConnexionAll()
        {
        }

        /// <summary>
        /// Returns null rather than an empty list, so a foreach over the result throws
        /// NullReferenceException.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static List<string> Lister_Table_dans_BDD(string _RepertoireBase, string _NomBase, string _pwd)
        {
            return null;
        }

        //**************************************************************************************
        ///**********************************Insertion de donnes****************************************
        //**************************************************************************************

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Enregistrer_une_class_To_MDB(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, object _Donnees_Classe, int _NbLignesDonnees_Classe, Type _Type_Classe, bool _Updade_Lignes, bool _Insert_Lignes, bool _Erase_Table, [Optional] [DefaultParameterValue("")] string _Condition_Update, [Optional] [DefaultParameterValue("")] string _Condition_Erase, [Optional] [DefaultParameterValue("")] string _Champ_IdABannir, [Optional] [DefaultParameterValue(null)] ref Control _label_avancement)
        {
        }

        /// <summary>
        /// Returns 0 for every input, and the optional parameters become false or empty strings
        /// when omitted. C# callers must still pass a variable for the ref _label_avancement,
        /// because only Visual Basic callers and COM interop may leave out an optional ref
        /// argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static long Insert_Ou_Update_Dans_Table_ViaClass(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, object _Donnees_Classe, int _NbLignesDonnees_Classe, Type _Type_Classe, [Optional][DefaultParameterValue(false)] bool _Update_Lignes, [Optional][DefaultParameterValue("")] string _Condition_Update, [Optional][DefaultParameterValue("")] string _Champ_IdABannir, [Optional][DefaultParameterValue(null)] ref Control _label_avancement)
        {
            return 0L;
        }

        /// <summary>
        /// Always returns true without opening a connection, so even an empty host or an
        /// unreachable port yields true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TesterConexionMySQL(string _sqlHost, string _sqlDatabase, string _sqllogin, string _sqlpassword, string _sqlPort, string _mysqlsslmode)
        {
            return true;
        }

        /// <summary>
        /// Returns without examining _Type_Classe or any table.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Verifier_index_Table(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, Type _Type_Classe)
        {
        }

        /// <summary>
        /// Returns null whatever object is passed, including null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Object Insert_Ou_Update_Dans_Table_Via_TblObjets_fn_retourne_string(object variable_donnees_class)
        {
            return null;
        }

        /// <summary>
        /// _ListeDesChamps is passed by ref but never reassigned or modified, so the caller's list
        /// and its contents are unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Verifier_champ_Dans_Table(string _RepertoireBase, string _NomBase, string _NomTable, string _Pwd, string[] _Variables_Titres, object[] _Variables_Donnees, ref List<C_Champs_Tables_DB> _ListeDesChamps)
        {
        }

        /// <summary>
        /// Returns 0 for any arrays, including null arrays or arrays of different lengths. Updade
        /// defaults to false and Condition to an empty string.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static long Enregistrer_un_tableau_de_valeur_To_MDB(string _RepertoireBase, string _NomBase, string _NomTable, string _pwd, string[] variable_titres, object[] variable_donnees, bool Updade = false, string Condition = "")
        {
            return 0L;
        }

        /// <summary>
        /// Returns without running anything, so an empty condition removes no rows.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void DELETE_Dans_Table_MDB(string _RepertoireBase, string _NomBase, string _NomTable, string _pwd, string condition)
        {
        }

        /// <summary>
        /// Returns with no effect on _NomTable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void DROP_TABLE_MDB(string _RepertoireBase, string _NomBase, string _NomTable, string _pwd)
        {
        }

        /// <summary>
        /// Returns without changing any key, whatever _ChampId names.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void ADDPRIMARYKEY_BaseCentrale_Admin(string _RepertoireBase, string _NomBase, string _pwd, string _NomTable, string _ChampId)
        {
        }

        /// <summary>
        /// Returns without creating Nomtable_new, even when it equals _NomTable.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Copier_TABLE_MDB(string _RepertoireBase, string _NomBase, string _NomTable, string Nomtable_new, string _pwd)
        {
        }

        /// <summary>
        /// Returns null, so a caller expecting an empty list for a table with no fields must check
        /// for null.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_Champs_Tables_DB> ListeDesChamps_Dans_Table_complete(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return null;
        }

        /// <summary>
        /// Returns null for every table name, so a caller must check for null before using the
        /// result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_Champs_Tables_DB> ListeDesChamps_Dans_Table_Indexes(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return null;
        }

        /// <summary>
        /// Returns null and stores nothing in SrtLstChampsIndexesBdd or its siblings, so repeated
        /// calls for the same table get no cached result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string> ListeDesChamps_Dans_Table_Indexes_Strings_avec_Memoire(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return null;
        }

        /// <summary>
        /// Returns null for every table name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<string> ListeDesChamps_Dans_Table_Indexes_Strings(string _RepertoireBase, string _NomBase, string Table, string _pwd)
        {
            return null;
        }

        //**************************************************************************************
        //************************* Méthodes 2 **************
        //**************************************************************************************

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void CreerColonnesTable(string _RepertoireBase, string _NomBase, string Table, string _pwd, List<DataColumn> col)
        {
        }

        /// <summary>
        /// _pwd defaults to an empty string, and the method returns without adding masterColumn to
        /// tableName.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void CreateColumn(string _RepertoireBase, string _NomBase, DataColumn masterColumn, string tableName, string _pwd = "")
        {
        }

        /// <summary>
        /// Creates no file at chemin_base, and an existing file there is left as it is.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_base_SQLiteVierge(string chemin_base)
        {
        }

        /// <summary>
        /// Returns with no effect on chemin_base.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Creer_baseCentrale_SQLiteVierge(string chemin_base)
        {
        }

        /// <summary>
        /// _pwd defaults to an empty string, and nothing is created at the given directory and
        /// name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Create_Database(string _RepertoireBase, string _NomBase, string _pwd = "")
        {
        }

        /// <summary>
        /// Leaves sResultat as the caller passed it. C# callers must supply a variable for it even
        /// though it is marked optional with an empty-string default.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void SQL_Requete_Directe(string _RepertoireBase, string @base, string cmd, string _pwd, [Optional][DefaultParameterValue("")] ref string sResultat)
        {
        }

        /// <summary>
        /// Sends nothing and leaves sResultat unchanged. Like the method above, it needs a variable
        /// for the ref argument when called from C#.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static void SendCustomSqlCommand(string _RepertoireBase, string _NomBase, string cmd, string _pwd, [Optional][DefaultParameterValue("")] ref string sResultat)
        {
        }

        /// <summary>
        /// Returns 0 for any query text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static long MiseAjourDeLaTable(string _RepertoireBase, string _NomBase, string _NomTable, string _pwd, string requete)
        {
            return 0L;
        }

        /// <summary>
        /// Returns 0. ignoreList defaults to null and is not read, so passing one changes nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static long Duplicate_rows_Dans_Table(string _RepertoireBase, string _NomBase, string _NomTable, string _pwd, string idName, string id, List<string> ignoreList = null)
        {
            return 0L;
        }

        /// <summary>
        /// Returns without reading either table list, so lists of unequal length, or null lists,
        /// cause no error here.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void InterrogerBase_copier_tables_db(string Chemin_origine, string Base_origine, string Pwd_origine, List<string> Table_origine, string Chemin_destination, string Base_destination, string Pwd_destination, List<string> Table_destination, bool supprimer_table_si_non_existante_dans_source, bool supprimer_avant_copie)
        {
        }

        /// <summary>
        /// Returns null for every pair of tables and flags.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string InterrogerBase_copier_tables_db_tr(string Chemin_origine, string Base_origine, string Pwd_origine, string Table_origine, string Chemin_destination, string Base_destination, string Pwd_destination, string Table_destination, bool supprimer_table_si_non_existante_dans_source, bool supprimer_avant_copie)
        {
            return null;
        }

        /// <summary>
        /// Returns without opening _CheminBase or showing anything.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Afficher_Data_in_Database(string _CheminBase, string _pwd)
        {
        }

        /// <summary>
        /// Returns null rather than a list of DataSet, so callers that iterate the result must
        /// check for null first.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<DataSet> GetBaseTORLAVOMdb(string _RepertoireBase, string _NomBase, string _pwd)
        {
            return null;
        }
    }



}
