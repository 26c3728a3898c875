' Keeps one shared list of C_Contr_Elec_App_Protec entries, which is Nothing until
' Creer_Contr_Elec_App_Protec runs. Each further call to that method swaps in a new empty list and
' loses earlier entries.
Namespace Virtualisation
    Friend Class Liste_Contr_Elec_App_Protec
        Private Shared _Contr_Elec_App_Protec As List(Of C_Contr_Elec_App_Protec)

        Public Shared Sub Creer_Contr_Elec_App_Protec()
            _Contr_Elec_App_Protec = New List(Of C_Contr_Elec_App_Protec)
        End Sub
        Public Shared Property Contr_Elec_App_Protec As List(Of C_Contr_Elec_App_Protec)
            Get
                Return _Contr_Elec_App_Protec
            End Get
            Set(ByVal value As List(Of C_Contr_Elec_App_Protec))
                _Contr_Elec_App_Protec = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the same list as Contr_Elec_App_Protec, but a value assigned here is thrown
        ''' away, because the setter body is empty.
        ''' </summary>
        Public Shared Property Contr_Elec_App_Protec_SansCreation As List(Of C_Contr_Elec_App_Protec)
            Get
                Return _Contr_Elec_App_Protec
            End Get
            Set(value As List(Of C_Contr_Elec_App_Protec))

            End Set
        End Property
    End Class
End Namespace
