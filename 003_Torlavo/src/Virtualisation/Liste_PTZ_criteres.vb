' Holds a single Shared list of C_PTZ_criteres records that PTZ_criteres exposes directly. The
' getter returns the stored reference, so adding or removing items through it changes the list for
' everyone.
Namespace Virtualisation
Friend Class Liste_PTZ_criteres
    Shared _PTZ_criteres As List(Of Virtualisation.C_PTZ_criteres)
    Public Shared Sub Creer_PTZ_criteres()

    End Sub
    Public Shared Property PTZ_criteres() As List(Of Virtualisation.C_PTZ_criteres)
        Get
            Return _PTZ_criteres
        End Get
        Set(ByVal value As List(Of Virtualisation.C_PTZ_criteres))
            _PTZ_criteres = value
        End Set
    End Property
    Public Shared Property PTZ_criteres_SansCreation() As List(Of Virtualisation.C_PTZ_criteres)
        Get

        End Get
        Set(ByVal value As List(Of Virtualisation.C_PTZ_criteres))

        End Set
    End Property


End Class
End Namespace
