' Three shared, publicly writable String fields start empty and are common to all callers.
Namespace Virtualisation
Class C_DPE_Conseil_Regeneration_DPE

    Public Shared _1_Mur_non_doubles As String = ""
    Public Shared _2_Fenetres_sans_joints As String = ""
    Public Shared _3_Fenetres_Deperditives As String = ""

End Class
End Namespace
