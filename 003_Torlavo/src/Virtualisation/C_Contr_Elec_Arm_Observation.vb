' Pairs ref_parties with NomParties; build it empty and assign the properties, or pass both values
' to the second constructor.
Namespace Virtualisation
Friend Class C_Contr_Elec_Arm_Observation
    'Objet Contr_Elec_Arm_Observation

    Public Property ref_parties As String
    Public Property NomParties As String


    Public Sub New()

    End Sub

    Public Sub New(__ref_parties As String, __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties

    End Sub

End Class


End Namespace
