' Holds two questions and their two answers as strings, each exposed through a property that reads
' or writes its own backing field with no checks or conversion.
Namespace Virtualisation
Class C_RENSANOR_Question_ajout_dossier
    ''' <summary>
    ''' All four fields start as Nothing, so a property read before any set returns Nothing rather
    ''' than an empty string.
    ''' </summary>
    Private _Question_1 As String
    Private _Question_2 As String
    Private _Reponse_1 As String
    Private _Reponse_2 As String

    Public Property Question_1 As String
        Get
            Return _Question_1
        End Get
        Set(value As String)
            _Question_1 = value
        End Set
    End Property

    Public Property Question_2 As String
        Get
            Return _Question_2
        End Get
        Set(value As String)
            _Question_2 = value
        End Set
    End Property

    Public Property Reponse_1 As String
        Get
            Return _Reponse_1
        End Get
        Set(value As String)
            _Reponse_1 = value
        End Set
    End Property

    Public Property Reponse_2 As String
        Get
            Return _Reponse_2
        End Get
        Set(value As String)
            _Reponse_2 = value
        End Set
    End Property
End Class
End Namespace
