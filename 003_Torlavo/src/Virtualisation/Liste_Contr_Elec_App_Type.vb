' Holds a shared list of C_Contr_Elec_App_Type entries for the whole program. Until
' Creer_Contr_Elec_App_Type runs, the field is Nothing, and each later call replaces the list with
' an empty one.
Namespace Virtualisation
    Friend Class Liste_Contr_Elec_App_Type
        Private Shared _Contr_Elec_App_Type As List(Of C_Contr_Elec_App_Type)

        Public Shared Sub Creer_Contr_Elec_App_Type()
            _Contr_Elec_App_Type = New List(Of C_Contr_Elec_App_Type)
        End Sub
        Public Shared Property Contr_Elec_App_Type As List(Of C_Contr_Elec_App_Type)
            Get
                Return _Contr_Elec_App_Type
            End Get
            Set(ByVal value As List(Of C_Contr_Elec_App_Type))
                _Contr_Elec_App_Type = value
            End Set
        End Property
        ''' <summary>
        ''' Reads the same list as Contr_Elec_App_Type, but its setter does nothing, so an
        ''' assignment through this name changes no state.
        ''' </summary>
        Public Shared Property Contr_Elec_App_Type_SansCreation As List(Of C_Contr_Elec_App_Type)
            Get
                Return _Contr_Elec_App_Type
            End Get
            Set(value As List(Of C_Contr_Elec_App_Type))

            End Set
        End Property
    End Class
End Namespace
