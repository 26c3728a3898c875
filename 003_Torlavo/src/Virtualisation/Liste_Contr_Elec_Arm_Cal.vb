' Keeps one shared list of C_Contr_Elec_Arm_Cal entries. Creer_Contr_Elec_Arm_Cal must run before
' the list is used, because the field starts as Nothing, and rerunning it discards prior entries.
Namespace Virtualisation
    Friend Class Liste_Contr_Elec_Arm_Cal
        Private Shared _Contr_Elec_Arm_Cal As List(Of C_Contr_Elec_Arm_Cal)

        Public Shared Sub Creer_Contr_Elec_Arm_Cal()
            _Contr_Elec_Arm_Cal = New List(Of C_Contr_Elec_Arm_Cal)
        End Sub
        Public Shared Property Contr_Elec_Arm_Cal As List(Of C_Contr_Elec_Arm_Cal)
            Get
                Return _Contr_Elec_Arm_Cal
            End Get
            Set(ByVal value As List(Of C_Contr_Elec_Arm_Cal))
                _Contr_Elec_Arm_Cal = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the same list as Contr_Elec_Arm_Cal, but its empty setter ignores any value
        ''' assigned to it.
        ''' </summary>
        Public Shared Property Contr_Elec_Arm_Cal_SansCreation As List(Of C_Contr_Elec_Arm_Cal)
            Get
                Return _Contr_Elec_Arm_Cal
            End Get
            Set(value As List(Of C_Contr_Elec_Arm_Cal))

            End Set
        End Property
    End Class
End Namespace
