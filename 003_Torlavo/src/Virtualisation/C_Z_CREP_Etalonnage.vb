' Holds one C_Z_CREP_Etalonnage record as five String properties (measure number, date,
' concentration, measured part, component key) and does no parsing or checking of these values
' itself.
Namespace Virtualisation
Friend Class C_Z_CREP_Etalonnage

    ''' <summary>appareil_crep_etalon</summary>
    Property Num_mesure As String
    ''' <summary>appareil_crep_etalon</summary>
    Property Date_BugVB As String
    ''' <summary>appareil_crep_etalon</summary>
    Property Concentration As String
    ''' <summary>appareil_crep_etalon</summary>
    Property Partie_mesuree As String
    ''' <summary>appareil_crep_etalon</summary>
    Property ClefComposant As String


    Public Sub New()
    End Sub

    Public Sub New(_C_Z_CREP_Etalonnage As C_Z_CREP_Etalonnage)

    End Sub

End Class
End Namespace
