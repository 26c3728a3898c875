' Gathers the program's Access/OLE DB database helpers into one module. They cover loading tables
' into DataSets, saving class instances and value arrays, deleting, dropping and copying tables,
' and reading table structure. As written, no member opens a connection or reads its arguments.
' Functions fall back to the language defaults (Nothing for objects, 0 for Long), except the two
' Boolean functions, which return True explicitly. The module's only state is a SortedList field
' that none of its members touches, so the members need no particular calling order.
Imports System
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.IO.IsolatedStorage
Imports System.Data.DataRow

Namespace Torlavo.Fonction_Communes
Public Module Mdl_Connexion_Avancees
#Region "Liste connexions et GetConn"

    ''' <summary>
    ''' Friend makes this list reachable across the assembly. No member here initialises it, so it
    ''' stays Nothing until some other code assigns it.
    ''' </summary>
    Friend SrtLstConnexion As SortedList

#End Region


#Region "Connexions ammenees à disparaître; rempacées par les fonctions connexion avancées : Enregistrer_une_class_To_MDB/ Insert_Ou_Update_Dans_Table_ViaClass / Charger_DataTable_Pour_Base_Avec_Images"


#Region "Dataset"

    ''' <summary>
    ''' Returns Nothing because the body never assigns a result. Callers that read Rows or Columns
    ''' must check for Nothing first, whatever path, table or query they pass.
    ''' </summary>
    Public Function Charger_DataTable_Pour_Base_Avec_Images(ByVal _RepertoireBase As String,
                                       ByVal _NomBase As String,
                                       ByVal Pwd As String, ByVal _NomTable As String,
                                          Optional ByVal requete As String = "", Optional ByVal _Pas_de_testDAO As Boolean = False) As DataTable

    End Function


    ''' <summary>
    ''' Takes no action on the given path, so afterwards nothing is known about whether the file
    ''' exists.
    ''' </summary>
    Public Sub Creer_base_liste_image(ByVal chemin_base_icone As String)

    End Sub

    ''' <summary>
    ''' Neither the deletion flag nor the table-clearing flag has any effect, and the icon list is
    ''' never enumerated. An empty list or Nothing behaves the same as a full one.
    ''' </summary>
    Public Sub Enregistrer_liste_image_dans_base(ByVal _liste_icones As List(Of C_Icones_Base), ByVal repertoire_base_icone As String, ByVal _NomFichierIcones As String,
                                                 ByVal _NomTable As String,
                                                 ByVal supprimer_base_avant_enregistrement As Boolean,
                                                 ByVal effacter_table As Boolean)


    End Sub


#Region "Module d'importation de fichiers Excel avancé : sauvegarde dans un fichier MDB "
    ''' <summary>
    ''' Reports True for any argument values, including an empty or mismatched old password, without
    ''' altering the database. Callers cannot tell success from failure through this value.
    ''' </summary>
    Public Function Mettre_mot_de_passe_BDD(ByVal _RepertoireBase As String, ByVal _NomBase As String, ByVal NewPwd As String, ByVal _old_password As String) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Yields Nothing for every input, including when the optional query is left empty or the test
    ''' flag is set.
    ''' </summary>
    Public Function Charger_DataSet_Force_MDB(ByVal _RepertoireBase As String, ByVal _NomBase As String, ByVal Pwd As String, ByVal _NomTable As String,
                                              Optional ByVal requete As String = "", Optional ByVal _Pas_de_testDAO As Boolean = False) As DataSet

    End Function

    ''' <summary>
    ''' The file is not read, so the password argument cannot cause a failure. The result is always
    ''' Nothing.
    ''' </summary>
    Public Function Datasetdelatable_From_XML(ByVal _Repertoire_fichier As String, ByVal _nom_fichier As String, ByVal _NomTable As String, _Pwd As String) As DataSet

    End Function
    ''' <summary>
    ''' Returns Nothing even when the XML string is empty or is Nothing.
    ''' </summary>
    Public Function Datasetdelatable_From_XML_From_String(ByVal _xml_table As String, ByVal _NomTable As String) As DataSet

    End Function

    ''' <summary>
    ''' Same result as the XML loader: Nothing for any path or table name.
    ''' </summary>
    Public Function Datasetdelatable_From_CSVXML(ByVal _Repertoire_fichier As String, ByVal _nom_fichier As String, ByVal _NomTable As String, _Pwd As String) As DataSet

    End Function

    ''' <summary>
    ''' Both optional arguments are ignored, so leaving the query empty or passing True for the test
    ''' flag gives the same Nothing result.
    ''' </summary>
    Public Function Datasetdelatable_From_BDD(ByVal _RepertoireBase As String, ByVal _NomBase As String, ByVal Pwd As String, ByVal _NomTable As String, Optional ByVal requete As String = "", Optional ByVal _Pas_de_testDAO As Boolean = False) As DataSet


    End Function

    ''' <summary>
    ''' The ByRef DataSet is handed back exactly as received. The True result does not mean that any
    ''' rows were loaded.
    ''' </summary>
    Private Function Datasetdelatable_From_BDD_tr(ByRef ds As DataSet, ByVal _RepertoireBase As String,
                                       ByVal _NomBase As String,
                                       ByVal Pwd As String, ByVal _NomTable As String,
                                          Optional ByVal requete As String = "") As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Leaves the DataSet and its tables unchanged for any query text.
    ''' </summary>
    Private Sub Filtrage_pour_TOP_Requetes(ByRef ds As DataSet, ByVal requete As String)


    End Sub


    ''' <summary>
    ''' The ByRef flag for the backup connection keeps the caller's value, because nothing assigns
    ''' it. The adapter argument is not used.
    ''' </summary>
    Private Function RemplirTalble(ByVal NomTable As String, ByVal rqt As String, ByVal chemin As String, ByVal base As String, ByVal base_secours As String, ByVal pwd As String,
                         ByVal dBadapter As OleDbDataAdapter, ByRef connextion_Base_secours_initialisee As Boolean) As System.Data.DataTable

    End Function


    ''' <summary>
    ''' Opens nothing, so the connection list above gains no entry.
    ''' </summary>
    Friend Sub OuvrirConnexion(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Pwd As String)
    End Sub

    ''' <summary>
    ''' An empty default path and a specific path behave alike, since there is nothing to close.
    ''' </summary>
    Public Sub FermerConnexion(Optional ByVal Chemin_et_Base As String = "")

    End Sub


    ''Revoie un datatable qui liste les tables existantes dans la base de donnée
    Private Function GetTables(ByVal conn As OleDbConnection) As DataTable

    End Function

    ''Revoie une liste de string avec les noms des tables dans la bdd

    Private Function Lister_Table_dans_BDD(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Pwd As String) As List(Of String)
        ' Returns Nothing rather than an empty list. A For Each over this result throws
        ' NullReferenceException, so callers need a Nothing check.
        Return Nothing
    End Function


    ''' <summary>
    ''' The optional ByRef progress control is never written, so any label passed in keeps its text.
    ''' The row count and the update, insert and erase flags have no effect.
    ''' </summary>
    Public Sub Enregistrer_une_class_To_MDB(ByVal _RepertoireBase As String, ByVal _NomBase As String, ByVal _NomTable As String, ByVal _Pwd As String, _Donnees_Classe As Object, ByVal _NbLignesDonnees_Classe As Integer, ByVal _Type_Classe As Type, ByVal _Updade_Lignes As Boolean, ByVal _Insert_Lignes As Boolean, _Erase_Table As Boolean, Optional ByVal _Condition_Update As String = "", Optional ByVal _Condition_Erase As String = "", Optional ByVal _Champ_IdABannir As String = "", Optional ByRef _label_avancement As Windows.Forms.Control = Nothing)

    End Sub

#End Region


#End Region

#End Region

#Region "Creation des bases à partir du mdl_maj"

    ''' <summary>
    ''' The Long result defaults to 0 because no value is returned. Callers that treat it as an
    ''' inserted identifier get 0 for every call.
    ''' </summary>
    Public Function Insert_Ou_Update_Dans_Table_ViaClass(ByVal _RepertoireBase As String, ByVal _NomBase As String, ByVal _NomTable As String, _Pwd As String, ByVal _Donnees_Classe As Object, ByVal _NbLignesDonnees_Classe As Integer, _Type_Classe As Type, Optional ByVal _Update_Lignes As Boolean = False, Optional ByVal _Condition_Update As String = "", Optional ByVal _Champ_IdABannir As String = "", Optional ByRef _label_avancement As Windows.Forms.Control = Nothing) As Long

    End Function

    ''' <summary>
    ''' Returns Nothing for any input string, including empty.
    ''' </summary>
    Private Function Insert_Ou_Update_Dans_Table_Via_TblObjets_fn_filtrer_champ_string(ByVal champ_db_value As String) As String

    End Function

    ''' <summary>
    ''' Gives Nothing whatever object is passed.
    ''' </summary>
    Private Function Insert_Ou_Update_Dans_Table_Via_TblObjets_fn_retourne_string(ByVal variable_donnees_class As Object) As Object

    End Function



    ''' <summary>
    ''' The ByRef field list comes back unchanged. If the caller passed Nothing, it is still
    ''' Nothing.
    ''' </summary>
    Public Sub Verifier_champ_Dans_Table(ByVal _RepertoireBase As String, _NomBase As String, _NomTable As String, _Pwd As String, _Variables_Titres() As String, _Variables_Donnees() As Object, ByRef _ListeDesChamps As List(Of C_Champs_Tables_DB))

    End Sub


    ''' <summary>
    ''' Returns 0 whether the Updade flag or a condition is supplied.
    ''' </summary>
    Public Function Enregistrer_un_tableau_de_valeur_To_MDB(ByVal _RepertoireBase As String, ByVal NomBase As String, ByVal Nomtable As String, ByVal pwd As String, ByVal variable_titres() As String, ByVal variable_donnees() As Object, Optional ByVal Updade As Boolean = False, Optional ByVal Condition As String = "") As Long


    End Function

    ''' <summary>
    ''' Returns Nothing for every object passed.
    ''' </summary>
    Private Function Insert_Ou_Update_Dans_Table_ViaClass_fn_retourne_string(ByVal variable_donnees_class As Object) As Object

    End Function
#End Region


#Region "Module de suppression de la base"

    ''' <summary>
    ''' Produces Nothing instead of an OleDbConnection. Calling Open on the result would throw.
    ''' </summary>
    Private Function Get_OleDbConnection_from_chemin_et_base(ByVal _RepertoireBase As String, ByVal Base As String) As OleDbConnection

    End Function


    ''' <summary>
    ''' The condition string is not used, so no rows are deleted even when it is empty.
    ''' </summary>
    Public Sub DELETE_Dans_Table_MDB(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Nomtable As String, ByVal pwd As String, ByVal condition As String)

    End Sub

#End Region
    ''' <summary>
    ''' Leaves the named table in place.
    ''' </summary>
    Public Sub DROP_TABLE_MDB(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Nomtable As String, ByVal pwd As String)

    End Sub

    ''' <summary>
    ''' No copy is made; both table names are ignored.
    ''' </summary>
    Public Sub Copier_TABLE_MDB(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Nomtable As String, ByVal Nomtable_new As String, ByVal pwd As String)

    End Sub

#Region "Structure de la base"


    ''Retourne la liste des champs : colonnes pour la table indiquée
    Public Function ListeDesChamps_Dans_Table_complete(ByVal _RepertoireBase As String, ByVal base As String, ByVal Table As String, ByVal pwd As String) As List(Of C_Champs_Tables_DB)

    End Function
    ''Partie pour récupérer les noms des champs seulement
    Private Function Fn_list_COLUMN_NAMEs(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function
    ''' <summary>
    ''' This and the neighbouring Fn_list helpers return Nothing for any DataRow array, including an
    ''' empty one.
    ''' </summary>
    Private Function Fn_list_DATA_TYPE(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function
    Private Function Fn_listTypeChamps1(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function
    Private Function Fn_list_COLUMN_FLAGS(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function
    Private Function Fn_list_CHARACTER_MAXIMUM_LENGTH(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function
    Private Function Fn_list_NUMERIC_PRECISION(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function
    Private Function Fn_list_DESCRIPTION(ByVal dataRowArray() As DataRow) As List(Of String)

    End Function


    ''Retourne la liste des champs : colonnes pour la table indiquée
    Private Function ListeDesChamps(ByVal _RepertoireBase As String, ByVal base As String, ByVal Table As String, ByVal pwd As String) As List(Of String)

    End Function

    ''' <summary>
    ''' Adds no columns, even when the column list holds entries.
    ''' </summary>
    Private Sub CreerColonnesTable(ByVal _RepertoireBase As String, ByVal base As String, ByVal Table As String, ByVal pwd As String, ByVal col As List(Of DataColumn))

    End Sub

    ''' <summary>
    ''' Creates no column, and the optional password has no effect.
    ''' </summary>
    Private Sub CreateColumn(ByVal _RepertoireBase As String, ByVal base As String, ByVal masterColumn As DataColumn, ByVal tableName As String, Optional ByVal pwd As String = "")

    End Sub

    ''' <summary>
    ''' Creates no database file at the given path.
    ''' </summary>
    Private Sub Create_Database(ByVal _RepertoireBase As String, ByVal base As String, Optional ByVal pwd As String = "")

    End Sub

    ''' <summary>
    ''' The SQL text is not executed, so syntax errors in it go unnoticed.
    ''' </summary>
    Public Sub SQL_Requete_Directe(ByVal _RepertoireBase As String, ByVal base As String, ByVal cmd As String, ByVal pwd As String)

    End Sub

    ''' <summary>
    ''' Sends nothing, so the command text never reaches the database.
    ''' </summary>
    Private Sub SendCustomSqlCommand(ByVal _RepertoireBase As String, ByVal base As String, cmd As String, ByVal pwd As String)

    End Sub


    ''' <summary>
    ''' Overload chosen when a DataColumn is passed. It returns Nothing instead of a type name.
    ''' </summary>
    Private Function SqlGetType(ByVal column As DataColumn) As String

    End Function

    ''' <summary>
    ''' Selected by its five-argument signature. Every combination of size, precision and scale
    ''' yields Nothing.
    ''' </summary>
    Private Function SqlGetType(ByVal type As Object, ByVal autoIncrement As Boolean, ByVal columnSize As Integer, ByVal numericPrecision As Integer, ByVal numericScale As Integer) As String

    End Function


#End Region

    ''Mise à jour de la table dans la base mdb
    ''Permet d'utiliser les requetes SQL, directes pour MDB
    Private Function MiseAjourDeLaTable(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Nomtable As String, ByVal pwd As String, ByVal requete As String) As Long

    End Function

    ''' <summary>
    ''' Always returns 0, so it cannot be used to retrieve a new identifier.
    ''' </summary>
    Private Function InsertDansLaTable_last_insert_id(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Nomtable As String, ByVal pwd As String, ByVal requete As String) As Long

    End Function


#Region "Duplicate rows"
    ' Returns the ID of the new record
    Public Function Duplicate_rows_Dans_Table(ByVal _RepertoireBase As String, ByVal Base As String, ByVal Nomtable As String, ByVal pwd As String, ByVal idName As String, ByVal id As String, Optional ByVal ignoreList As List(Of String) = Nothing) As Long

    End Function

#End Region

#Region "Copier Tables"

    ''' <summary>
    ''' The two table lists are never paired up or iterated. Lists of different lengths, and either
    ''' deletion flag, have no effect.
    ''' </summary>
    Public Sub InterrogerBase_copier_tables_db(ByVal Chemin_origine As String, ByVal Base_origine As String, ByVal Pwd_origine As String, ByVal Table_origine As List(Of String), ByVal Chemin_destination As String, ByVal Base_destination As String, ByVal Pwd_destination As String, ByVal Table_destination As List(Of String), _
                                               ByVal supprimer_table_si_non_existante_dans_source As Boolean, ByVal supprimer_avant_copie As Boolean)

    End Sub

    ''' <summary>
    ''' Returns Nothing for every table pair rather than a status string.
    ''' </summary>
    Private Function InterrogerBase_copier_tables_db_tr(ByVal Chemin_origine As String, ByVal Base_origine As String, ByVal Pwd_origine As String, ByVal Table_origine As String, ByVal Chemin_destination As String, ByVal Base_destination As String, ByVal Pwd_destination As String, ByVal Table_destination As String, _
                                               ByVal supprimer_table_si_non_existante_dans_source As Boolean, ByVal supprimer_avant_copie As Boolean) As String

    End Function
#End Region


End Module
End Namespace
