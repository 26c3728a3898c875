' Keeps one application-wide list of C_Etat_Lieux_Releve_compteur items in a single Shared field,
' which both properties read and write, so an assignment through either one is seen by the other.
Namespace Virtualisation
Friend Class Liste_Etat_Lieux_Releve_compteur

    Private Shared _Etat_Lieux_Releve_compteur As List(Of C_Etat_Lieux_Releve_compteur)

    Public Shared Sub Creer_Etat_Lieux_Releve_compteur()

    End Sub

    Public Shared Property Etat_Lieux_Releve_compteur() As List(Of C_Etat_Lieux_Releve_compteur)
        Get
            ' Calls the creation routine only while the field is Nothing, then returns whatever
            ' the field holds after that call.
            If _Etat_Lieux_Releve_compteur Is Nothing Then
                Creer_Etat_Lieux_Releve_compteur()
            End If

            Return _Etat_Lieux_Releve_compteur
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_Releve_compteur))
            _Etat_Lieux_Releve_compteur = value
        End Set
    End Property

    ''' <summary>
    ''' Skips both the Nothing check and the creation call, so callers can find out whether the list
    ''' has been assigned.
    ''' </summary>
    Public Shared Property Etat_Lieux_Releve_compteur_SansCreation() As List(Of C_Etat_Lieux_Releve_compteur)
        Get
            Return _Etat_Lieux_Releve_compteur
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_Releve_compteur))
            _Etat_Lieux_Releve_compteur = value
        End Set
    End Property

End Class

End Namespace
