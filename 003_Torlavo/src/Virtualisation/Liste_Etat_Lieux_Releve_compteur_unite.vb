' Shares one list of C_Etat_Lieux_Releve_compteur_unite items across the application through a
' single Shared field. Both properties read and write that same field, so a list set through one
' property comes back through the other.
Namespace Virtualisation
Friend Class Liste_Etat_Lieux_Releve_compteur_unite

    Private Shared _Etat_Lieux_Releve_compteur_unite As List(Of C_Etat_Lieux_Releve_compteur_unite)

    Public Shared Sub Creer_Etat_Lieux_Releve_compteur_unite()

    End Sub

    Public Shared Property Etat_Lieux_Releve_compteur_unite() As List(Of C_Etat_Lieux_Releve_compteur_unite)
        Get
            ' Creer_Etat_Lieux_Releve_compteur_unite runs only while the field is Nothing; the
            ' getter then returns the field as that call left it.
            If _Etat_Lieux_Releve_compteur_unite Is Nothing Then
                Creer_Etat_Lieux_Releve_compteur_unite()
            End If

            Return _Etat_Lieux_Releve_compteur_unite
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_Releve_compteur_unite))
            _Etat_Lieux_Releve_compteur_unite = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the field directly, so it can return Nothing where the other property would first run
    ''' the creation routine.
    ''' </summary>
    Public Shared Property Etat_Lieux_Releve_compteur_unite_SansCreation() As List(Of C_Etat_Lieux_Releve_compteur_unite)
        Get
            Return _Etat_Lieux_Releve_compteur_unite
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_Releve_compteur_unite))
            _Etat_Lieux_Releve_compteur_unite = value
        End Set
    End Property

End Class

End Namespace
