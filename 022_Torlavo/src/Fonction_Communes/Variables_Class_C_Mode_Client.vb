' Holds one module-wide, writable String, initialised to an empty string rather than Nothing.
Imports Torlavo.Fonction_Communes.C_Mode_Client

Namespace Torlavo.Fonction_Communes
Public Module Variables_Class_C_Mode_Client


    Public Mode_Clients_Debug As String = ""

End Module
End Namespace
