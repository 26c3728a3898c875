' Holds one building component's air-conditioning sizing data as plain text, linked to that
' component through ClefComposantBatiment. The properties form two groups, calculation-note fields
' and ratio fields. The class has no logic, and every value, numeric ones included, is a String,
' so callers must do any parsing or unit handling.
Namespace Virtualisation
Friend Class C_Z_Climatisation_Dimensionnement

#Region "Déclaration des variables"

    ' Composant bâtiment
    Property ClefComposantBatiment As String

    ' Note de calcul
    Property NoteCalcul_Presence As String
    Property NoteCalcul_ChargeThermiqueIndiquee As String
    Property NoteCalcul_SystemeCorrespondant As String
    Property NoteCalcul_Commentaires As String

    ' Ratio climatisation
    Property RatioClim_Zone As String
    Property RatioClim_TypeStructure As String
    Property RatioClim_TypeVitrage As String
    Property RatioClim_NbFacades As String
    Property RatioClim_OrientationFacades As String
    Property RatioClim_TypeVitre As String
    Property RatioClim_Stores As String
    Property RatioClim_PartSurfaceVitrage As String
    Property RatioClim_ChargeInterne As String
    ''' <summary>
    ''' These results are text like the inputs, so convert them before comparing: as strings "9"
    ''' sorts after "10".
    ''' </summary>
    Property RatioClim_ChargeThermiqueCalculee As String
    Property RatioClim_SurfaceClimatisee As String
    Property RatioClim_ChargeTotale As String
    Property RatioClim_PuissanceInstallee As String
    Property RatioClim_Dimensionnement As String

#End Region

End Class
End Namespace
