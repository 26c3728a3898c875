Namespace Torlavo.Fonction_Communes
''' <summary>
''' Dates written for names and keys.
''' </summary>
Public Module C_Dates
    ''' <summary>
    ''' The date as JJ_MM_AAAA, e.g. 01_01_0001 for Date.MinValue.
    ''' </summary>
    Public Function Date_JJ_MM_AAAA_avec_underscore(ByVal _Date As Date) As String
        Return _Date.ToString("dd_MM_yyyy")
    End Function
End Module
End Namespace
