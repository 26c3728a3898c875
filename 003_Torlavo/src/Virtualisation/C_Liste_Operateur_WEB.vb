Namespace Virtualisation
''' <summary>
''' Element type of the list passed ByRef to TORLAVOCloud_Lister_User_Agenda.
''' </summary>
Class C_Liste_Operateur_WEB
    Public Id_WEB As String
    Public Nom_Operateur As String
    Public email As String
End Class
End Namespace
