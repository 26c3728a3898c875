' Plain data holder with eight string properties per instance and one string shared across the
' class, with no logic of its own.
Namespace Torlavo.Virtualisation
Class C_Z_Risques_pro_MainCourante

    ''' <summary>
    ''' Shared, so every instance sees the same value; it stays Nothing until assigned.
    ''' </summary>
    Public Shared Table_Z_RisquesPro_MainCourante As String
    Public Property ClefComposant As String
    ''' <summary>
    ''' Stored as text, so no date parsing or checking happens here.
    ''' </summary>
    Public Property DateMainCourante As String
    Public Property Demarche As String
    Public Property Personne As String
    Public Property Commentaire As String
    Public Property Reporter As String
    Public Property FirstData As String
    Public Property SecondData As String
End Class
End Namespace
