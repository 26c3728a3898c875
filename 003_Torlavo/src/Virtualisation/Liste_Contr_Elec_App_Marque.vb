' Holds the program-wide list of C_Contr_Elec_App_Marque entries. Creer_Contr_Elec_App_Marque must
' be called first, because the field is otherwise Nothing, and calling it again clears the list by
' replacing it.
Namespace Virtualisation
    Friend Class Liste_Contr_Elec_App_Marque
        Private Shared _Contr_Elec_App_Marque As List(Of C_Contr_Elec_App_Marque)

        Public Shared Sub Creer_Contr_Elec_App_Marque()
            _Contr_Elec_App_Marque = New List(Of C_Contr_Elec_App_Marque)
        End Sub
        Public Shared Property Contr_Elec_App_Marque As List(Of C_Contr_Elec_App_Marque)
            Get
                Return _Contr_Elec_App_Marque
            End Get
            Set(ByVal value As List(Of C_Contr_Elec_App_Marque))
                _Contr_Elec_App_Marque = value
            End Set
        End Property
        ''' <summary>
        ''' This getter shares the list returned by Contr_Elec_App_Marque. Its setter has no body,
        ''' so assigning to this property leaves the stored list unchanged.
        ''' </summary>
        Public Shared Property Contr_Elec_App_Marque_SansCreation As List(Of C_Contr_Elec_App_Marque)
            Get
                Return _Contr_Elec_App_Marque
            End Get
            Set(value As List(Of C_Contr_Elec_App_Marque))

            End Set
        End Property
    End Class
End Namespace
