' Builds, on first read, a shared list of C_Divers_Amiante_Classement_liste entries by copying
' each item of GestionMaterielleStockProduit.Norme_Client.Liste into a new object. Norme_Client
' and Norme_Client_SansCreation share one field: the first fills it when it is Nothing, and the
' second only reads or replaces it, so callers that must not trigger the build use the second.
Namespace Virtualisation
Class Liste_Amiante_Norme_Client
    Private Shared _Norme_Client As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
    Public Shared Sub Creer_Norme_Client()
        _Norme_Client = New List(Of C_Divers_Amiante_Classement_liste)
    End Sub

    Public Shared Property Norme_Client As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
        Get
            ' Only Nothing triggers the build, so an empty list from a direct Creer_Norme_Client
            ' call is returned empty. The field is set before the loop, so an exception during the
            ' copy leaves a partial list that is not rebuilt.
            If _Norme_Client Is Nothing = True Then
                Creer_Norme_Client()
                GestionMaterielleStockProduit.Norme_Client.Creer()
                Dim myClassement = GestionMaterielleStockProduit.Norme_Client.Liste
                Dim ClassementGenerique As String

                Dim Classement As String
                For Each element In myClassement
                    Classement = element.Codif_Ouvrage
                    ClassementGenerique = element.Ouvrage_Classe
                    ' Fields shift on copy: with source Ouvrage "W", Ouvrage_Classe "G" and
                    ' Codif_Ouvrage "C1", the entry gets Support_Generique "G", Ouvrage_Classe "W"
                    ' and Codif_Ouvrage "C1".
                    Dim Voie As New Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste With {
                    .Support_Generique = ClassementGenerique,
                    .Codif_Ouvrage = Classement,
                    .Ouvrage_Classe = element.Ouvrage
                    }
                    _Norme_Client.Add(Voie)
                Next element
            End If
            Return _Norme_Client
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste))
            _Norme_Client = value
        End Set
    End Property

    ''' <summary>
    ''' May return Nothing if Norme_Client was never read; assigning Nothing through either property
    ''' makes the next Norme_Client read build it again.
    ''' </summary>
    Public Shared Property Norme_Client_SansCreation As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste)
        Get
            Return _Norme_Client
        End Get
        Set(value As List(Of Torlavo.Virtualisation.C_Divers_Amiante_Classement_liste))
            _Norme_Client = value
        End Set
    End Property
End Class
End Namespace
