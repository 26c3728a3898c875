Namespace Virtualisation
Friend Class Liste_Contr_Elec_Arm_Observation
    'Liste Contr_Elec_Arm_Observation

    Private Shared _Contr_Elec_Arm_Observation As List(Of C_Contr_Elec_Arm_Observation)

    ''' <summary>
    ''' Creates the list only when none exists, so a repeat call keeps the entries already added.
    ''' </summary>
    Public Shared Sub Creer_Contr_Elec_Arm_Observation()
        If IsNothing(_Contr_Elec_Arm_Observation) Then
            _Contr_Elec_Arm_Observation = New List(Of C_Contr_Elec_Arm_Observation)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste Contr_Elec_Arm_Observation, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property Contr_Elec_Arm_Observation As List(Of C_Contr_Elec_Arm_Observation)
        Get
            ' The first read therefore returns an empty list instead of Nothing.
            If IsNothing(_Contr_Elec_Arm_Observation) Then
                Creer_Contr_Elec_Arm_Observation()
            End If
            Return _Contr_Elec_Arm_Observation
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Arm_Observation))
            ' Replaces the list shared by every caller; assigning Nothing makes the next read
            ' start a new empty one.
            _Contr_Elec_Arm_Observation = value
        End Set
    End Property

    ''' <summary>
    ''' Donne la liste Contr_Elec_Arm_Observation SANS tenter de la créer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser avec prudence</remarks>
    Public Shared Property Contr_Elec_Arm_Observation_SansCreation As List(Of C_Contr_Elec_Arm_Observation)
        Get
            Return _Contr_Elec_Arm_Observation
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Arm_Observation))
            _Contr_Elec_Arm_Observation = value
        End Set
    End Property


End Class


End Namespace
