' Holds a web transfer's integer reply, modification date text and details.
Namespace Virtualisation
Public Class C_Reponse_transfert_Web
    Public Property Reponse As Integer
    Public Property date_modification As String
    Public Property details As String
End Class
End Namespace
