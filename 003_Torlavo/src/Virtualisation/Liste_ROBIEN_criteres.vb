' Keeps the C_ROBIEN_criteres records in one Shared list reached through ROBIEN_criteres. Because
' the field belongs to the class and not to an instance, any assignment replaces the list for
' every reader, and reads before the first assignment return Nothing.
Namespace Virtualisation
Friend Class Liste_ROBIEN_criteres
    Shared _ROBIEN_criteres As List(Of Virtualisation.C_ROBIEN_criteres)
    Public Shared Sub Creer_ROBIEN_criteres()

    End Sub
    Public Shared Property ROBIEN_criteres() As List(Of Virtualisation.C_ROBIEN_criteres)
        Get
            Return _ROBIEN_criteres
        End Get
        Set(ByVal value As List(Of Virtualisation.C_ROBIEN_criteres))
            _ROBIEN_criteres = value
        End Set
    End Property
    Public Shared Property ROBIEN_criteres_SansCreation() As List(Of Virtualisation.C_ROBIEN_criteres)
        Get

        End Get
        Set(ByVal value As List(Of Virtualisation.C_ROBIEN_criteres))

        End Set
    End Property


End Class
End Namespace
