' Holds one record as plain string properties with no checks, plus a table name shared by every
' instance.
Namespace Torlavo.Virtualisation
Friend Class C_Z_Risques_pro_MainCourante

#Region "Propriétés"
    ''' <summary>
    ''' Shared, so every instance sees one value; it is Nothing until assigned.
    ''' </summary>
    Public Shared Table_Z_RisquesPro_MainCourante As String
    Public Property ClefComposant As String
    ''' <summary>
    ''' The date is kept as text, so no format is checked.
    ''' </summary>
    Public Property DateMainCourante As String
    Public Property Demarche As String
    Public Property Personne As String
    Public Property Commentaire As String
    Public Property Qui As String
    Public Property SupplementaryDataOne As String
    Public Property SupplementaryDataTwo As String
#End Region

End Class
End Namespace
