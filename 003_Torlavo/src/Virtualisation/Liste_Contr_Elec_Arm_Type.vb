Namespace Virtualisation
Friend Class Liste_Contr_Elec_Arm_Type
    'Liste Contr_Elec_Arm_Type

    Private Shared _Contr_Elec_Arm_Type As List(Of C_Contr_Elec_Arm_Type)

    ''' <summary>
    ''' Does nothing when the list already exists, so existing entries are never discarded here.
    ''' </summary>
    Public Shared Sub Creer_Contr_Elec_Arm_Type()
        If IsNothing(_Contr_Elec_Arm_Type) Then
            _Contr_Elec_Arm_Type = New List(Of C_Contr_Elec_Arm_Type)
        End If
    End Sub

    ''' <summary>
    ''' Donne la liste Contr_Elec_Arm_Type, la créer si necéssaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser par défaut</remarks>
    Public Shared Property Contr_Elec_Arm_Type As List(Of C_Contr_Elec_Arm_Type)
        Get
            ' Callers of this property get an empty list rather than Nothing when none has been
            ' set.
            If IsNothing(_Contr_Elec_Arm_Type) Then
                Creer_Contr_Elec_Arm_Type()
            End If
            Return _Contr_Elec_Arm_Type
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Arm_Type))
            ' One list serves the whole application, so assigning here changes what every later
            ' reader sees.
            _Contr_Elec_Arm_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Donne la liste Contr_Elec_Arm_Type SANS tenter de la créer
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>A utiliser avec prudence</remarks>
    Public Shared Property Contr_Elec_Arm_Type_SansCreation As List(Of C_Contr_Elec_Arm_Type)
        Get
            Return _Contr_Elec_Arm_Type
        End Get
        Set(ByVal value As List(Of C_Contr_Elec_Arm_Type))
            _Contr_Elec_Arm_Type = value
        End Set
    End Property


End Class


End Namespace
