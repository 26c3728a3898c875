' Four survey types with fixed codes 0 to 3; unset means Normal.
Namespace Virtualisation
#Region "Type Reperage"
    Enum C_Amiante_Type_Reperage
        Normal = 0
        Avant_travaux = 1
        Ctrl_Periodique = 2
        ZSPO = 3
    End Enum
#End Region

End Namespace
