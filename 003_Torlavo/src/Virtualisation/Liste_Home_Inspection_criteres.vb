' Keeps one shared list of C_Home_Inspection_criteres. Both properties get and set the same static
' field, so a list assigned through either name is returned by both, and it is Nothing until
' assigned.
Namespace Virtualisation
Class Liste_Home_Inspection_criteres

    Private Shared _Home_Inspection_criteres As List(Of C_Home_Inspection_criteres)

    Public Shared Sub Creer_Home_Inspection_criteres()

    End Sub
    Public Shared Property Home_Inspection_criteres() As List(Of C_Home_Inspection_criteres)
        Get
            Return _Home_Inspection_criteres
        End Get
        Set(value As List(Of C_Home_Inspection_criteres))
            _Home_Inspection_criteres = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the shared list itself, so sorting it or editing it here affects every
    ''' other user.
    ''' </summary>
    Public Shared Property Home_Inspection_criteres_SansCreation() As List(Of C_Home_Inspection_criteres)
        Get
            Return _Home_Inspection_criteres
        End Get
        Set(value As List(Of C_Home_Inspection_criteres))
            _Home_Inspection_criteres = value
        End Set
    End Property

End Class
End Namespace
