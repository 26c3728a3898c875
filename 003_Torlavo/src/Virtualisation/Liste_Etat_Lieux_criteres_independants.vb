' Exposes one shared list of C_Etat_Lieux_criteres_independants items through two properties
' backed by the same Shared field. Setting either property replaces the list for every caller in
' the application.
Namespace Virtualisation
Friend Class Liste_Etat_Lieux_criteres_independants

    Private Shared _Etat_Lieux_criteres_independants As List(Of C_Etat_Lieux_criteres_independants)

    Public Shared Sub Creer_Etat_Lieux_criteres_independants()

    End Sub

    Public Shared Property Etat_Lieux_criteres_independants() As List(Of C_Etat_Lieux_criteres_independants)
        Get
            ' Only a Nothing field triggers Creer_Etat_Lieux_criteres_independants; once a list is
            ' assigned, later reads return it straight away.
            If _Etat_Lieux_criteres_independants Is Nothing Then
                Creer_Etat_Lieux_criteres_independants()
            End If

            Return _Etat_Lieux_criteres_independants
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_criteres_independants))
            _Etat_Lieux_criteres_independants = value
        End Set
    End Property

    ''' <summary>
    ''' Returns or replaces the field without invoking the creation routine, so reading through it
    ''' can yield Nothing.
    ''' </summary>
    Public Shared Property Etat_Lieux_criteres_independants_SansCreation() As List(Of C_Etat_Lieux_criteres_independants)
        Get
            Return _Etat_Lieux_criteres_independants
        End Get
        Set(ByVal value As List(Of C_Etat_Lieux_criteres_independants))
            _Etat_Lieux_criteres_independants = value
        End Set
    End Property

End Class

End Namespace
