' Carries one image with its name, identifiers and comment as auto-implemented properties, each
' Nothing until assigned.
Namespace Fonction_Communes
Friend Class C_SavImageZip

    Public Property Name As String
    Public Property Id As String
    Public Property Id_Classement As String
    Public Property Comment As String
    Public Property ImageData As System.Drawing.Image
End Class
End Namespace
