' Holds shared references to three on-screen keyboard forms, the control that receives their
' input, and a saved keyboard position.
Namespace Fonction_MiveZo
Module Mdl_Clavier
    Friend MonControl_clavier As Control
    Friend Clavier As Frm_Clavier
    Friend Clavier_US As Frm_Clavier_US
    Friend Clavier_ES As Frm_Clavier_ES
    Friend location_Frm_Clavier As System.Drawing.Point
    Public Sub Input_Clavier(MonControl As Control)

    End Sub

End Module
End Namespace
