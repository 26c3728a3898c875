Imports System.Data.OleDb
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
''' <summary>
''' The loading of the reference lists that the Liste_* classes of Virtualisation ask of
''' GestionMaterielleStockProduit, Liste_General_Elements and DAO_*. As
''' 016's Lib_List_Access does for the other lists, each list is the table of its own Access base,
''' Table_name.mdb in the program's data folder, read column by column into the properties of the same
''' name. Access has no provider under Mono: there the load fails and says so.
''' </summary>
Friend Module Mdl_Tables_Access
    Friend Function Charger(Of T As New)(ByVal _Nom As String) As List(Of T)
        Dim _repertoire As String = Ref_Variables_programme.Repertoire_Programme_Diag
        If String.IsNullOrEmpty(_repertoire) Then _repertoire = IO.Path.GetDirectoryName(Application.ExecutablePath) & IO.Path.DirectorySeparatorChar
        ' Mono's OleDbConnection throws from its constructor and again from its finaliser, which ends the process.
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Throw New PlatformNotSupportedException("OleDb is not implemented (Table_" & _Nom & ".mdb)")
        Dim _table As New DataTable(_Nom)
        Using _connexion As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _repertoire & "Table_" & _Nom & ".mdb"),
              _adaptateur As New OleDbDataAdapter("SELECT * FROM " & _Nom, _connexion)
            _adaptateur.Fill(_table)
        End Using
        Dim _liste As New List(Of T)
        For Each _ligne As DataRow In _table.Rows
            Dim _element As New T
            For Each _colonne As DataColumn In _table.Columns
                Dim _propriete = GetType(T).GetProperty(_colonne.ColumnName)
                If _propriete IsNot Nothing AndAlso _propriete.CanWrite AndAlso _ligne(_colonne) IsNot DBNull.Value Then
                    _propriete.SetValue(_element, Convert.ChangeType(_ligne(_colonne), _propriete.PropertyType))
                End If
            Next
            _liste.Add(_element)
        Next
        Return _liste
    End Function
End Module

''' <summary>One row of a stock list: the code of the item, its class and its name.</summary>
Friend Class C_Element_Stock
    Public Property Codif_Ouvrage As String
    Public Property Ouvrage_Classe As String
    Public Property Ouvrage As String
End Class

''' <summary>A stock list: made (read from its table) by Creer, or on its first read.</summary>
Friend Class C_Stock_Produit
    Private ReadOnly _Nom As String
    Private _Liste As List(Of C_Element_Stock)

    Friend Sub New(ByVal __Nom As String)
        _Nom = __Nom
    End Sub

    Friend Sub Creer()
        _Liste = Charger(Of C_Element_Stock)(_Nom)
    End Sub

    Friend ReadOnly Property Liste As List(Of C_Element_Stock)
        Get
            If _Liste Is Nothing Then Creer()
            Return _Liste
        End Get
    End Property
End Class

Friend Class GestionMaterielleStockProduit
    Friend Shared ReadOnly Norme2008 As New C_Stock_Produit("Norme2008")
    Friend Shared ReadOnly Norme2017 As New C_Stock_Produit("Norme2017")
    Friend Shared ReadOnly Norme_Client As New C_Stock_Produit("Norme_Client")
    Friend Shared ReadOnly General_Bouton_Acces_rapide_Adjectifs1 As New C_Stock_Produit("General_Bouton_Acces_rapide_Adjectifs1")
    Friend Shared ReadOnly General_Bouton_Acces_rapide_Adjectifs2 As New C_Stock_Produit("General_Bouton_Acces_rapide_Adjectifs2")
    Friend Shared ReadOnly Home_Inspection_4PT_Photo As New C_Stock_Produit("Home_Inspection_4PT_Photo")
    Friend Shared ReadOnly Home_Inspection_WindMit_Photo As New C_Stock_Produit("Home_Inspection_WindMit_Photo")
    Friend Shared ReadOnly Infiltrometrie_ES_Commentaire As New C_Stock_Produit("Infiltrometrie_ES_Commentaire")
    Friend Shared ReadOnly Infiltrometrie_FC_Commentaire As New C_Stock_Produit("Infiltrometrie_FC_Commentaire")
End Class

''' <summary>The tables of the airtightness comments: Initialiser_table reads the table into its stock list.</summary>
Friend Class DAO_Infiltrometrie_ES_Commentaire
    Friend Shared Sub Initialiser_table()
        GestionMaterielleStockProduit.Infiltrometrie_ES_Commentaire.Creer()
    End Sub
End Class

Friend Class DAO_Infiltrometrie_FC_Commentaire
    Friend Shared Sub Initialiser_table()
        GestionMaterielleStockProduit.Infiltrometrie_FC_Commentaire.Creer()
    End Sub
End Class

Friend Class Liste_General_Elements
    Friend Shared Function Lister_General_Croquis_Menu() As List(Of C_General_Croquis_Menu)
        Return Charger(Of C_General_Croquis_Menu)("General_Croquis_Menu")
    End Function
    Friend Shared Function Lister_General_Etat_dossier() As List(Of C_General_Etat_dossier)
        Return Charger(Of C_General_Etat_dossier)("General_Etat_dossier")
    End Function
    Friend Shared Function Lister_General_Etat_rapport() As List(Of C_General_Etat_rapport)
        Return Charger(Of C_General_Etat_rapport)("General_Etat_rapport")
    End Function
    Friend Shared Function Lister_General_Photo_Description() As List(Of C_General_Photo_Description)
        Return Charger(Of C_General_Photo_Description)("General_Photo_Description")
    End Function
    Friend Shared Function Lister_General_Photo_Partie_Ouvrage() As List(Of C_General_Photo_Partie_Ouvrage)
        Return Charger(Of C_General_Photo_Partie_Ouvrage)("General_Photo_Partie_Ouvrage")
    End Function
    Friend Shared Function Lister_General_Prefecture() As List(Of C_General_Prefecture)
        Return Charger(Of C_General_Prefecture)("General_Prefecture")
    End Function
    Friend Shared Function Lister_General_photo_Ouvrage() As List(Of C_General_photo_Ouvrage)
        Return Charger(Of C_General_photo_Ouvrage)("General_photo_Ouvrage")
    End Function
End Class
End Namespace
