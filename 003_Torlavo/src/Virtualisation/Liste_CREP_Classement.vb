Namespace Virtualisation
''' <summary>
''' This list has no accessor that skips creation; reading its property creates the list when
''' missing.
''' </summary>
Friend Class Liste_CREP_Classement
    'Liste CREP_Classement

    Private Shared _CREP_Classement As List(Of C_CREP_Classement)

    Public Shared Sub Creer_CREP_Classement()
        If IsNothing(_CREP_Classement) Then
            _CREP_Classement = New List(Of C_CREP_Classement)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste CREP_Classement, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property CREP_Classement As List(Of C_CREP_Classement)
        Get
            If IsNothing(_CREP_Classement) Then
                Creer_CREP_Classement()
            End If
            Return _CREP_Classement
        End Get
        Set(ByVal value As List(Of C_CREP_Classement))
            ' Assigning Nothing means the next read creates a new empty list.
            _CREP_Classement = value
        End Set
    End Property


End Class


End Namespace
