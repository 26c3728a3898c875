' Holds general air-conditioning information for one building component as String properties keyed
' by ClefComposantBatiment, with no behaviour of its own.
Namespace Virtualisation
Friend Class C_Z_Climatisation_Information

#Region "Déclaration des variables"

    Property ClefComposantBatiment As String
    ''' <summary>
    ''' Dates are stored as text in whatever format the caller writes, and nothing here validates or
    ''' parses them.
    ''' </summary>
    Property DateInspection As String
    Property DateInstallation As String
    Property Description As String
    Property DocumentationNonDisponible As String
    Property VerificationsCheck As String
    Property NomInstallateur As String
    Property EstimationPuissance As String
    Property FrequenceRemplacementFiltre As String
    Property TypeVentilateur As String
    Property ModeRegulationVitesse As String
    Property EvaluationDecoupage As String
    Property EvaluationMoyens As String

#End Region

End Class
End Namespace
