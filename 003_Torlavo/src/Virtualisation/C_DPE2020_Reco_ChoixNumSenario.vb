' Holds twelve independent String auto-properties with no logic, validation or initial values, so
' each reads Nothing until a caller sets it, in any order.
Namespace Virtualisation
''' <summary>
''' Friend keeps this class visible only inside its own assembly.
''' </summary>
Friend Class C_DPE2020_Reco_ChoixNumSenario
    Public Property Menuiserie_Changement As String
    Public Property Paroies_ITE As String
    Public Property Paroies_ITI As String
    Public Property Systeme_Isolation As String
    Public Property Systeme_Changement_Condentation As String
    Public Property Systeme_Changement_PAC As String
    Public Property Systeme_Changement_ChEauThermodynamique As String
	Public Property Systeme_Changement_ECS_Solaire As String
    Public Property Clim_Changement_Systeme As String
    Public Property Ventilation_VMC_Double_Flux As String
    Public Property Ventilation_VMC_Hygro_B As String
    Public Property Ventilation_VMC_Hygro_A As String

End Class
End Namespace
