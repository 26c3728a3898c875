' Five program-wide Boolean flags start False; nothing here keeps them mutually exclusive, so
' setting one leaves the others unchanged.
Namespace Virtualisation
Module Mdl_Mode_Regeneration_DPE

    Public Mode_Generation_DPE_dossier_ADEME As Boolean = False
    Public Mode_Generation_DPE_Cas_Test As Boolean = False
    Public Mode_Regeneration_DPE As Boolean = False
    Public Mode_Regeneration_DPE_ADEME_ORIGINAL As Boolean = False
    Public Mode_Regeneration_DPE_Pas_ADEME As Boolean = False

End Module
End Namespace
