' Stores a classification field id, two component keys, and start and end dates and times, all as
' plain unvalidated strings with no behaviour.
Namespace Virtualisation
Class C_Z_Amiante_EmpoussStatique_Prelevement_Sequence
    Property id_classement_champs As String
    'Liens composants
    Public Sub New()


    End Sub
    Public Sub New(element As C_Z_Amiante_EmpoussStatique_Prelevement_Sequence)

    End Sub
    Property ClefComposantSequence As String
    Property ClefComposantPrvlt As String

    Property DateDebut As String
    Property HeureDebut As String
    Property DateFin As String
    Property HeureFin As String
End Class
End Namespace
