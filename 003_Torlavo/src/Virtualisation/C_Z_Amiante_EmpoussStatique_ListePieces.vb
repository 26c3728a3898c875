' Holds one room record as plain string properties: keys linking it to a component room and zone,
' plus its name, surface, length, count and pump name.
Namespace Virtualisation
    Friend Class C_Z_Amiante_EmpoussStatique_ListePieces
        Property id_classement_champs As String

        Sub New()
        End Sub
        Sub New(ByVal element As C_Z_Amiante_EmpoussStatique_ListePieces)
        End Sub

        Property ClefComposantPiece As String
        Property ClefComposantZone As String
        Property NomPiece As String
        ''' <summary>
        ''' Measurements and counts are stored as text, so they must be parsed before any
        ''' arithmetic.
        ''' </summary>
        Property Surface As String
        Property Longueur As String
        Property NbrPiece As String
        Property NomPompe As String

    End Class
End Namespace
