Namespace Fonction_LDiag
''' <summary>
''' The licence of this computer as the licence server last confirmed it: its serial number (empty until a
''' licence is confirmed), its description and the employer it is made out to.
''' </summary>
Friend Class C_CGlicencePersonnalise
    Public Shared Property Num_serie As String = ""
    Public Shared Property Description As String = ""
    Public Shared Property mployeur As String = ""
End Class
End Namespace
