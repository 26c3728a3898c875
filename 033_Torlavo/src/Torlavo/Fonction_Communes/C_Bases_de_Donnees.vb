' Groups data-only types built around a set of Access .accdb databases. It holds the shared file
' name of each database, plus shared strings naming field types and form control kinds. Property
' classes carry one field's metadata or the database, table, columns and target object behind a
' dropdown list. No code links these types; callers read the shared strings and fill the property
' classes. The shared fields are Public and not ReadOnly, so any assignment changes the value for
' the whole process.
Namespace Torlavo.Fonction_Communes
''' <summary>
''' Each name is a bare file name with no folder, so opening a database needs a directory joined to
''' it by the caller.
''' </summary>
Class C_Bases_de_Donnees
    Public Shared Nom_Base_Amiante As String = "Base_DB_Amiante.accdb"
    Public Shared Nom_Base_DPE_2013 As String = "Base_DB_DPE_2013.accdb"
    Public Shared Nom_Base_DPE_2020 As String = "Base_DB_DPE_2020.accdb"
    Public Shared Nom_Base_Termites As String = "Base_DB_Termites.accdb"
    Public Shared Nom_Base_General As String = "Base_DB_General.accdb"
    Public Shared Nom_Base_Plomb As String = "Base_DB_Plomb.accdb"
    Public Shared Nom_Base_Gaz As String = "Base_DB_Gaz.accdb"
    Public Shared Nom_Base_Autres As String = "Base_DB_Autres.accdb"
    Public Shared Nom_Base_DICO As String = "Base_DB_DICO.accdb"
    Public Shared Nom_Base_VILLE As String = "Base_DB_VILLE.accdb"
    Public Shared Nom_Base_Controles As String = "Base_DB_Controles.accdb"
    Public Shared Nom_Base_Hotel As String = "Base_DB_Hotel.accdb"

    Public Shared Function Nom_Base_donnes_client() As String

    End Function
    Public Shared Function Fichier_Base_Client_exist(ByVal _reperoire_acces As String) As Boolean


    End Function
    Public Shared Function MDP_Bases() As String

    End Function
    Public Shared Function MDP_Bases2021() As String

    End Function
    Public Shared Function MDP_Bases_TORLAVO_Cloud() As String

    End Function
    Public Shared Function Code_images() As String

    End Function
    Public Shared Function Code_images2() As String

    End Function

End Class
Class C_Bases_de_Donnees_Type_par_defaut
    Public Shared Function Champs_tables_Base_de_Donnee(ByVal Nom_Table As String, ByVal Nom_Champs As String, ByVal _infoIndex As Boolean) As String

    End Function

End Class
''' <summary>
''' The values differ in casing ("MEMO" is all capitals, "Texte" is mixed), so code that compares
''' against them must use the exact text.
''' </summary>
Class C_Champs_Tables_DB_Types
    Public Shared _DATETIME As String = "DateTime"
    Public Shared _NUMAUTO As String = "NumAuto"
    Public Shared _NUMERIC As String = "Numeric"
    Public Shared _DOUBLE As String = "Double"
    Public Shared _BOOLEAN As String = "Boolean"
    Public Shared _OLE As String = "OLE"
    Public Shared _MEMO As String = "MEMO"
    Public Shared _TEXTE As String = "Texte"
End Class
''' <summary>
''' Holds one database field's metadata. Each property passes straight through to its backing field
''' with no checks, so strings stay Nothing, numbers 0 and the flag False until set.
''' </summary>
Class C_Champs_Tables_DB
    Private _Nom_champs As String '_BDD_Type_Champs.Name
    Private _Type_champs As String ' _BDD_Type_Champs.TypeName
    ''' <summary>
    ''' The auto-increment flag and the integer type code are stored apart from Type_champs, and
    ''' nothing in the class keeps the three consistent.
    ''' </summary>
    Private _Type_AutoIncrement As Boolean
    Private _Type_champs_int As Integer 'Field.value
    Private _Type_Flags As String '_BDD_Type_Champs.Flags
    Private _Type_Max_len As Integer  ' _BDD_Type_Champs.Length
    Private _Type_Num_precision As Integer '_BDD_Type_Champs.NumericPrecision
    Private _Type_Description As String  ' _BDD_Type_Champs.GetDescription

    Public Property Nom_champs() As String
        Get
            Return _Nom_champs
        End Get
        Set(ByVal value As String)
            _Nom_champs = value
        End Set
    End Property
    Public Property Type_champs() As String
        Get
            Return _Type_champs
        End Get
        Set(ByVal value As String)
            _Type_champs = value
        End Set
    End Property
    Public Property Type_AutoIncrement() As Boolean
        Get
            Return _Type_AutoIncrement
        End Get
        Set(ByVal value As Boolean)
            _Type_AutoIncrement = value
        End Set
    End Property
    Public Property Type_champs_int() As Integer
        Get
            Return _Type_champs_int
        End Get
        Set(ByVal value As Integer)
            _Type_champs_int = value
        End Set
    End Property
    Public Property Type_Flags() As String
        Get
            Return _Type_Flags
        End Get
        Set(ByVal value As String)
            _Type_Flags = value
        End Set
    End Property
    Public Property Type_Max_len() As Integer
        Get
            Return _Type_Max_len
        End Get
        Set(ByVal value As Integer)
            _Type_Max_len = value
        End Set
    End Property
    Public Property Type_Num_precision() As Integer
        Get
            Return _Type_Num_precision
        End Get
        Set(ByVal value As Integer)
            _Type_Num_precision = value
        End Set
    End Property
    Public Property Type_Description() As String
        Get
            Return _Type_Description
        End Get
        Set(ByVal value As String)
            _Type_Description = value
        End Set
    End Property
End Class
''' <summary>
''' Describes a dropdown list: the database and table it reads, which columns exist and which are
''' shown, and an object kept alongside them.
''' </summary>
Class C_Classe_MenuDeroulant
    Private _Titre_Prestation As String
    Private _Titre_Table As String
    Private _Nom_Base As String
    Private _Nom_Table As String
    ''' <summary>
    ''' Both column lists start as Nothing, not empty, so reading Count before a list is assigned
    ''' throws NullReferenceException.
    ''' </summary>
    Private _Liste_NomsColonnes As List(Of String)
    Private _Liste_NomsColonnesAAfficher As List(Of String)
    ''' <summary>
    ''' Typed Object so any instance can be stored; readers must cast it back to its real type.
    ''' </summary>
    Private _Classe As Object

    Public Sub Implementer_Classe(ByVal __Nom_Base As String, ByVal __Nom_Table As String,
                                    ByVal __Liste_NomsColonnes() As String, ByVal __Liste_NomsColonnesAAfficher() As String,
                                    ByRef __Classe As Object)

    End Sub
    Public Property Titre_Prestation() As String
        Get
            Return _Titre_Prestation
        End Get
        Set(ByVal value As String)
            _Titre_Prestation = value
        End Set
    End Property
    Public Property Titre_Table() As String
        Get
            Return _Titre_Table
        End Get
        Set(ByVal value As String)
            _Titre_Table = value
        End Set
    End Property
    Public Property Nom_Base() As String
        Get
            Return _Nom_Base
        End Get
        Set(ByVal value As String)
            _Nom_Base = value
        End Set
    End Property
    Public Property Nom_Table() As String
        Get
            Return _Nom_Table
        End Get
        Set(ByVal value As String)
            _Nom_Table = value
        End Set
    End Property
    ''' <summary>
    ''' The setter keeps the caller's list reference rather than a copy, so later changes through
    ''' that list show up here too.
    ''' </summary>
    Public Property Liste_NomsColonnes() As List(Of String)
        Get
            Return _Liste_NomsColonnes
        End Get
        Set(ByVal value As List(Of String))
            _Liste_NomsColonnes = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing here checks that the displayed columns are a subset of Liste_NomsColonnes; callers
    ''' must keep the two lists matched.
    ''' </summary>
    Public Property Liste_NomsColonnesAAfficher() As List(Of String)
        Get
            Return _Liste_NomsColonnesAAfficher
        End Get
        Set(ByVal value As List(Of String))
            _Liste_NomsColonnesAAfficher = value
        End Set
    End Property
    Public Property Classe() As Object
        Get
            Return _Classe
        End Get
        Set(ByVal value As Object)
            _Classe = value
        End Set
    End Property
End Class
''' <summary>
''' Three public text fields, one per language code in their names, read and written directly
''' without properties.
''' </summary>
Class C_Columns_Traduction
    Public Trad_FR As String
    Public Trad_US As String
    Public Trad_ES As String
    Sub New(_Trad_FR As String, _Trad_US As String, _Trad_ES As String)

    End Sub
End Class
''' <summary>
''' Control kind names held as shared strings. Each value equals its field name, so a kind can be
''' written either way, but the fields can be reassigned at run time.
''' </summary>
Class VBNet_Creator_Type
    Public Shared CheckBox As String = "CheckBox"
    Public Shared Pointer As String = "Pointer"
    Public Shared RadioButton As String = "RadioButton"
    Public Shared ComboBox As String = "ComboBox"
    Public Shared TextBox As String = "TextBox"
    Public Shared Label As String = "Label"
    Public Shared DTGV As String = "DTGV"
    Public Shared PictureBox As String = "PictureBox"
    Public Shared Button As String = "Button"
End Class
End Namespace
