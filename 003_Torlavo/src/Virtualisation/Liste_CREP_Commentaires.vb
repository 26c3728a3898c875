Namespace Virtualisation
Friend Class Liste_CREP_Commentaires
    'Liste CREP_Commentaires

    Private Shared _CREP_Commentaires As List(Of C_CREP_Commentaires)

    ''' <summary>
    ''' Creates the list only when none exists, so a repeat call keeps entries already added.
    ''' </summary>
    Public Shared Sub Creer_CREP_Commentaires()
        If IsNothing(_CREP_Commentaires) Then
            _CREP_Commentaires = New List(Of C_CREP_Commentaires)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste CREP_Commentaires, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property CREP_Commentaires As List(Of C_CREP_Commentaires)
        Get
            ' Readers get an empty list instead of Nothing before any value is assigned.
            If IsNothing(_CREP_Commentaires) Then
                Creer_CREP_Commentaires()
            End If
            Return _CREP_Commentaires
        End Get
        Set(ByVal value As List(Of C_CREP_Commentaires))
            ' Replaces the shared list for every caller; assigning Nothing makes the next read
            ' start a new one.
            _CREP_Commentaires = value
        End Set
    End Property

    ''' <summary>
    ''' Donne la liste CREP_Commentaires SANS tenter de la créer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser avec prudence</remarks>
    Public Shared Property CREP_Commentaires_SansCreation As List(Of C_CREP_Commentaires)
        Get
            ' Can return Nothing, unlike the property above.
            Return _CREP_Commentaires
        End Get
        Set(ByVal value As List(Of C_CREP_Commentaires))
            _CREP_Commentaires = value
        End Set
    End Property


End Class


End Namespace
