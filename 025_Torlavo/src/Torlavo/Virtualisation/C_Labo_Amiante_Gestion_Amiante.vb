Imports Newtonsoft.Json
Imports Torlavo.Fonction_Communes

Namespace Torlavo.Virtualisation
''' <summary>
''' An asbestos laboratory reached through its API (the laboratories' order and results service,
''' "Gestion Amiante"): the labs it serves, the sending of an order of samples, the reading of their
''' results. The service's address is the setting TORLAVO_LABO_AMIANTE (an environment variable), by
''' default this machine (the stand-in stubs/LaboAmiante).
''' </summary>
Public Class C_Labo_Amiante_Gestion_Amiante
    Public Property Nom_Labo_Amiante_API As String
    Public Property Nom_contact_Labo As String
    Public Property Prenom_contact_Labo As String
    Public Property Fonction_contact_Labo As String
    Public Property Email_contact_Labo As String
    Public Property Telephone_contact_Labo As String
    Public Property Type_de_PL_Amiante As String
    Public Property Cle_API_Laboratoire As String
    Public Property CLIENT_SIREN_LAB_ACCRED_MGR As String
    Public Property API_Mail As String

    Public Shared Function Adresse_API() As String
        Dim adresse As String = Environment.GetEnvironmentVariable("TORLAVO_LABO_AMIANTE")
        If String.IsNullOrEmpty(adresse) Then adresse = "http://127.0.0.1:8767/"
        Return adresse.TrimEnd("/"c) & "/"
    End Function

    Private Shared Function Client(ByVal _Cle_API As String) As Net.WebClient
        Dim _client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
        _client.Headers.Add("Content-Type", "application/json")
        If Not String.IsNullOrEmpty(_Cle_API) Then _client.Headers.Add("X-Api-Key", _Cle_API)
        Return _client
    End Function

    ''' <summary>
    ''' The laboratories that the service takes orders for.
    ''' </summary>
    Public Shared Function Charge_liste_Labo_Amiante_API_Donnees() As List(Of C_Labo_Amiante_Gestion_Amiante)
        Using _client = Client("")
            Return JsonConvert.DeserializeObject(Of List(Of C_Labo_Amiante_Gestion_Amiante))(_client.DownloadString(Adresse_API() & "laboratoires"))
        End Using
    End Function

    ''' <summary>
    ''' Sends an order (its JSON) with the laboratory's API key; returns the samples the laboratory
    ''' registered, with the order number it gave. A refusal raises the WebException with the
    ''' service's answer.
    ''' </summary>
    Public Shared Function Envoyer_commande(ByVal _Commande As C_Commande_Labo, ByVal _json As String) As List(Of C_prelevement_Labo)
        Using _client = Client(_Commande.Cle_API_Laboratoire)
            Return Prelevements(_client.UploadString(Adresse_API() & "commandes", _json))
        End Using
    End Function

    ''' <summary>
    ''' The samples of an order as the laboratory answers them, with their result (empty while the
    ''' analysis runs).
    ''' </summary>
    Public Shared Function Lire_resultats(ByVal _NumCommande As String) As List(Of C_prelevement_Labo)
        Using _client = Client("")
            Return Prelevements(_client.DownloadString(Adresse_API() & "commandes/" & Uri.EscapeDataString(_NumCommande)))
        End Using
    End Function

    ' The service's answer about an order: {"NumCommande": …, "Prelevements": [{"NumReference", "Resultat", "DateResultat"}]}.
    Private Shared Function Prelevements(ByVal _reponse As String) As List(Of C_prelevement_Labo)
        Dim commande = Linq.JObject.Parse(_reponse)
        Dim liste = commande("Prelevements").ToObject(Of List(Of C_prelevement_Labo))()
        liste.ForEach(Sub(p) p.Num_comm_site = commande("NumCommande").ToString())
        Return liste
    End Function
End Class
End Namespace
