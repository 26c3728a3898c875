' Keeps a shared list of three default plan markers, built by Creer_CREP_Repere_plan on the first
' read of CREP_Repere_plan. Both properties read and write one field, so whichever is read first
' decides whether the list holds the defaults or stays empty.
Namespace Virtualisation
Class Liste_CREP_Repere_plan


    Shared Sub New()

    End Sub
    Public Shared Sub Creer_CREP_Repere_plan()


        Dim temp As C_CREP_Repere_plan

        CREP_Repere_plan.Clear()


        temp = New C_CREP_Repere_plan(UCase("1_001_CREP_Repere_plan_4377"), UCase("BAL. D'ENTREE"))


        CREP_Repere_plan.Add(temp)

        temp = New C_CREP_Repere_plan(UCase("1_002_CREP_Repere_plan_7964"), UCase("PORTE FENETRE"))

        CREP_Repere_plan.Add(temp)

        temp = New C_CREP_Repere_plan(UCase("1_003_CREP_Repere_plan_1021"), UCase("COULOIRS"))

        CREP_Repere_plan.Add(temp)
    End Sub

    Private Shared _CREP_Repere_plan As List(Of C_CREP_Repere_plan)

    Public Shared Property CREP_Repere_plan() As List(Of C_CREP_Repere_plan)
        Get
            If _CREP_Repere_plan Is Nothing Then
                _CREP_Repere_plan = New List(Of C_CREP_Repere_plan)
                Creer_CREP_Repere_plan()
            End If
            Return _CREP_Repere_plan
        End Get
        Set(ByVal value As List(Of C_CREP_Repere_plan))
            _CREP_Repere_plan = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the list without seeding it; once this creates an empty list the field is no longer
    ''' Nothing, so CREP_Repere_plan will not seed it either.
    ''' </summary>
    Public Shared Property CREP_Repere_plan_SansCreation() As List(Of C_CREP_Repere_plan)
        Get
            If _CREP_Repere_plan Is Nothing Then
                _CREP_Repere_plan = New List(Of C_CREP_Repere_plan)
            End If
            Return _CREP_Repere_plan
        End Get
        Set(ByVal value As List(Of C_CREP_Repere_plan))
            _CREP_Repere_plan = value
        End Set
    End Property

End Class
End Namespace
