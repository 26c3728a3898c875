' Keeps a single shared list of C_CREP_Appareils_Sources items for the whole program, created
' lazily. Both properties read and write the same field; only the first one creates the list when
' it is missing.
Namespace Virtualisation
Friend Class Liste_CREP_Appareils_Sources
    'Liste CREP_Appareils_Sources

    Private Shared _CREP_Appareils_Sources As List(Of C_CREP_Appareils_Sources)

    ''' <summary>
    ''' Creates the list only when it is missing, so repeated calls keep the items already stored.
    ''' </summary>
    Public Shared Sub Creer_CREP_Appareils_Sources()
        If IsNothing(_CREP_Appareils_Sources) Then
            _CREP_Appareils_Sources = New List(Of C_CREP_Appareils_Sources)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste CREP_Appareils_Sources, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property CREP_Appareils_Sources As List(Of C_CREP_Appareils_Sources)
        Get
            If IsNothing(_CREP_Appareils_Sources) Then
                Creer_CREP_Appareils_Sources()
            End If
            Return _CREP_Appareils_Sources
        End Get
        Set(ByVal value As List(Of C_CREP_Appareils_Sources))
            ' Assigning Nothing here makes the next read of this property create a fresh empty
            ' list.
            _CREP_Appareils_Sources = value
        End Set
    End Property


    ''' <summary>
    ''' Returns Nothing until the list has been created or assigned, so callers must check before
    ''' using it.
    ''' </summary>
    Public Shared Property CREP_Appareils_Sources_SansCreation As List(Of C_CREP_Appareils_Sources)
        Get
            Return _CREP_Appareils_Sources
        End Get
        Set(ByVal value As List(Of C_CREP_Appareils_Sources))
            _CREP_Appareils_Sources = value
        End Set
    End Property


End Class


End Namespace
