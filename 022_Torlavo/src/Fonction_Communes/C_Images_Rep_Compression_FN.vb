' A module whose single public Sub takes no arguments; because it sits in a module, it can be
' called without qualification anywhere in the namespace.
Imports Torlavo.Fonction_Communes.C_Images_Rep_Compression

Imports Torlavo.Fonction_Communes.C_Mode_Client
Imports Microsoft.Win32

Namespace Torlavo.Fonction_Communes
Public Module C_Images_Rep_Compression_FN


    Public Sub C_Images_Rep_Compression_FN_Initaliser_Liste_parametres()

    End Sub

End Module
End Namespace
