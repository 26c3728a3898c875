' Carries one record as eight independent text properties plus one string shared by every
' instance. Each getter returns exactly what its setter last stored, with no validation or
' conversion, and an unset value reads as Nothing, so properties may be filled in any order.
Namespace Virtualisation
Friend Class C_Z_Risques_pro_MainCourante

    ''' <summary>
    ''' Public and Shared, so any code may reassign it and every caller then sees the new value;
    ''' this class never reads it.
    ''' </summary>
    Public Shared Table_Z_RisquesPro_MainCourante As String = "E&!M!$!_!'(!(!}!0!;'0¸"


    Private _ClefComposant As String
    Public Property ClefComposant As String
        Get
            Return _ClefComposant
        End Get
        Set(ByVal value As String)
            _ClefComposant = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text: no date parsing or format check occurs, so any string comes back unchanged.
    ''' </summary>
    Private _DateMainCourante As String
    Public Property DateMainCourante As String
        Get
            Return _DateMainCourante
        End Get
        Set(ByVal value As String)
            _DateMainCourante = value
        End Set
    End Property

    Private _Demarche As String
    Public Property Demarche As String
        Get
            Return _Demarche
        End Get
        Set(ByVal value As String)
            _Demarche = value
        End Set
    End Property

    Private _Personne As String
    Public Property Personne As String
        Get
            Return _Personne
        End Get
        Set(ByVal value As String)
            _Personne = value
        End Set
    End Property

    Private _Commentaire As String
    Public Property Commentaire As String
        Get
            Return _Commentaire
        End Get
        Set(ByVal value As String)
            _Commentaire = value
        End Set
    End Property

    Private _Qui As String
    Public Property Qui As String
        Get
            Return _Qui
        End Get
        Set(ByVal value As String)
            _Qui = value
        End Set
    End Property

    ''' <summary>
    ''' Data_1 and Data_2 get no meaning here beyond storage.
    ''' </summary>
    Private _Data_1 As String
    Public Property Data_1 As String
        Get
            Return _Data_1
        End Get
        Set(ByVal value As String)
            _Data_1 = value
        End Set
    End Property

    Private _Data_2 As String
    Public Property Data_2 As String
        Get
            Return _Data_2
        End Get
        Set(ByVal value As String)
            _Data_2 = value
        End Set
    End Property

End Class
End Namespace
