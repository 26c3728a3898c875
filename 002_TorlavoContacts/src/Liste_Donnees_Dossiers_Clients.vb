Imports System.IO
Imports System.Xml.Serialization
Imports Torlavo.Fonction_Communes

''' <summary>
''' The clients' base of the address book: one shared list of contacts, kept in
''' DATA_SOCIETE_XML\Dossiers_Clients.xml of the clients' base folder (Repertoire_base_Clients).
''' </summary>
Public Class Liste_Donnees_Dossiers_Clients

    Private Shared _Donnees_Dossiers_Clients As List(Of C_Contact) = Nothing

    Private Shared Function Fichier() As String
        Return Mdp_Environnement_Logiciel.Ref_Variables_programme.Repertoire_base_Clients & "DATA_SOCIETE_XML\" & "Dossiers_Clients.xml"
    End Function

    ''' <summary>
    ''' Reads the base's contacts; an absent or empty file gives an empty list.
    ''' </summary>
    Public Shared Sub Creer_Donnees_Dossiers_Clients()
        _Donnees_Dossiers_Clients = New List(Of C_Contact)
        If Not File.Exists(Fichier()) OrElse New FileInfo(Fichier()).Length = 0 Then Exit Sub
        Using flux As New FileStream(Fichier(), FileMode.Open, FileAccess.Read)
            _Donnees_Dossiers_Clients = CType(New XmlSerializer(GetType(List(Of C_Contact))).Deserialize(flux), List(Of C_Contact))
        End Using
    End Sub

    Public Shared Property Donnees_Dossiers_Clients() As List(Of C_Contact)
        Get
            Return _Donnees_Dossiers_Clients
        End Get
        Set(ByVal value As List(Of C_Contact))
            _Donnees_Dossiers_Clients = value
        End Set
    End Property

    ''' <summary>
    ''' Writes the list into the base's file; the window's title tells of the save under way, then is
    ''' its own title again.
    ''' </summary>
    Public Shared Sub Sauvegarder_Donnees_Dossiers_Clients(ByVal _Frm As Form, ByVal _Titre_fenetre As String)
        _Frm.Text = _Titre_fenetre & " ..."
        Creer_dossier(Selectionner_repertoire_d_un_fichier(Fichier()))
        Using flux As New FileStream(Fichier(), FileMode.Create, FileAccess.Write)
            Call New XmlSerializer(GetType(List(Of C_Contact))).Serialize(flux, _Donnees_Dossiers_Clients)
        End Using
        _Frm.Text = _Titre_fenetre
    End Sub

End Class
