Namespace Virtualisation
Friend Class Liste_CREP_Appareils_Nom
    'Liste CREP_Appareils_Nom is used to register the differents names of Appareils

    Private Shared _CREP_Appareils_Nom As List(Of C_CREP_Appareils_Nom)

    ''' <summary>
    ''' Does nothing when the list already exists, so earlier names stay in place.
    ''' </summary>
    Public Shared Sub Creer_CREP_Appareils_Nom()
        If IsNothing(_CREP_Appareils_Nom) Then
            _CREP_Appareils_Nom = New List(Of C_CREP_Appareils_Nom)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste CREP_Appareils_Nom, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut. La liste est remplie avec les différents noms des Appareils</remarks>
    Public Shared Property CREP_Appareils_Nom As List(Of C_CREP_Appareils_Nom)
        Get
            ' Readers get an empty list instead of Nothing before any name is added.
            If IsNothing(_CREP_Appareils_Nom) Then
                Creer_CREP_Appareils_Nom()
            End If
            Return _CREP_Appareils_Nom
        End Get
        Set(ByVal value As List(Of C_CREP_Appareils_Nom))
            ' Swaps the shared list for every caller; assigning Nothing makes the next read create
            ' a new empty list.
            _CREP_Appareils_Nom = value
        End Set
    End Property


    Public Shared Property CREP_Appareils_Nom_SansCreation As List(Of C_CREP_Appareils_Nom)
        Get
            ' Returns Nothing when the list was never created or was cleared by assigning Nothing.
            Return _CREP_Appareils_Nom
        End Get
        Set(ByVal value As List(Of C_CREP_Appareils_Nom))
            _CREP_Appareils_Nom = value
        End Set
    End Property


End Class


End Namespace
