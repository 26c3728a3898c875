' Each instance is one check row linked by ClefComposantBatiment and ClefComposant, and even Index
' and the OK, NonOK and SO marks are String.
Namespace Virtualisation
Friend Class C_Z_Climatisation_Verifications

#Region "Déclaration des variables"

    Property Index As String
    Property ClefComposantBatiment As String
    Property ClefComposant As String
    Property Verification As String
    Property OK As String
    Property NonOK As String
    Property SO As String
    Property Commentaires As String

#End Region

End Class
End Namespace
