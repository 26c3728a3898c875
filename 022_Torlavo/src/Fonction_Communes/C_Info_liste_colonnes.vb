' Describes one column of a list: its index, database names, short and explicit titles, default
' width, whether it can be searched or sorted, which name to sort on, and a forced-add flag. Each
' is a plain read/write property over a private field with no validation, so any field left unset
' keeps its type's default.
Imports Torlavo.Fonction_Communes.C_Mode_Client
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Torlavo.Fonction_Communes
Public Class C_Info_liste_colonnes

    ''' <summary>
    ''' Kept as text rather than a number, so numeric use needs parsing; when compared as strings,
    ''' "10" orders before "2".
    ''' </summary>
    Private _index As String
    Private _nom_base As String
    Private _nom_base_avc_colonnes_liees As String
    Private _titre As String
    Private _titre_explicite As String
    ''' <summary>
    ''' Stays 0 until it is set.
    ''' </summary>
    Private _largeur_defaut As Integer
    ''' <summary>
    ''' Both flags default to False, so a new instance is neither searchable nor sortable until they
    ''' are set.
    ''' </summary>
    Private _recherche_possible As Boolean
    Private _trie_possible As Boolean
    ''' <summary>
    ''' Separate from nom_base and nom_base_avc_colonnes_liees, so the sort name can differ from
    ''' both; it is Nothing until set.
    ''' </summary>
    Private _trie_nom_colonne As String
    ''' <summary>
    ''' Defaults to False.
    ''' </summary>
    Private _ajout_force As Boolean

    Public Property index As String
        Get
            Return _index
        End Get
        Set(ByVal value As String)
            _index = value
        End Set
    End Property

    Public Property nom_base As String
        Get
            Return _nom_base
        End Get
        Set(ByVal value As String)
            _nom_base = value
        End Set
    End Property

    Public Property nom_base_avc_colonnes_liees As String
        Get
            Return _nom_base_avc_colonnes_liees
        End Get
        Set(ByVal value As String)
            _nom_base_avc_colonnes_liees = value
        End Set
    End Property

    Public Property titre As String
        Get
            Return _titre
        End Get
        Set(ByVal value As String)
            _titre = value
        End Set
    End Property

    Public Property titre_explicite As String
        Get
            Return _titre_explicite
        End Get
        Set(ByVal value As String)
            _titre_explicite = value
        End Set
    End Property

    Public Property largeur_defaut As Integer
        Get
            Return _largeur_defaut
        End Get
        Set(ByVal value As Integer)
            _largeur_defaut = value
        End Set
    End Property

    Public Property recherche_possible As Boolean
        Get
            Return _recherche_possible
        End Get
        Set(ByVal value As Boolean)
            _recherche_possible = value
        End Set
    End Property

    Public Property trie_possible As Boolean
        Get
            Return _trie_possible
        End Get
        Set(ByVal value As Boolean)
            _trie_possible = value
        End Set
    End Property

    Public Property trie_nom_colonne As String
        Get
            Return _trie_nom_colonne
        End Get
        Set(ByVal value As String)
            _trie_nom_colonne = value
        End Set
    End Property

    Public Property ajout_force As Boolean
        Get
            Return _ajout_force
        End Get
        Set(ByVal value As Boolean)
            _ajout_force = value
        End Set
    End Property


End Class
End Namespace
