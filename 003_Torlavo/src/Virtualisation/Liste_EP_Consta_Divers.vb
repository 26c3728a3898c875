' Lazily creates and shares a two-item list of C_EP_Consta_Divers pairs. Example: on the first
' read of EP_Consta_Divers the field is Nothing, so the TypeOf test fails and
' Creer_EP_Consta_Divers runs. The list returned has Count 2, with item 0 holding 1348.04.0001.
Namespace Virtualisation
Class Liste_EP_Consta_Divers
    Private Shared _EP_Consta_Divers As List(Of C_EP_Consta_Divers)

    Public Shared Sub Creer_EP_Consta_Divers()


        EP_Consta_Divers = New List(Of C_EP_Consta_Divers)

        EP_Consta_Divers.Add(New C_EP_Consta_Divers("1348.04.0001", "BEFF constaté"))
        EP_Consta_Divers.Add(New C_EP_Consta_Divers("1348.04.0002", "Autre(s) constatation(s) à signaler"))

    End Sub

    Public Shared Property EP_Consta_Divers As List(Of C_EP_Consta_Divers)
        Get
            If Not (TypeOf (_EP_Consta_Divers) Is List(Of C_EP_Consta_Divers)) Then Creer_EP_Consta_Divers()
            Return _EP_Consta_Divers
        End Get
        Set(value As List(Of C_EP_Consta_Divers))
            _EP_Consta_Divers = value
        End Set
    End Property

    Public Shared Property EP_Consta_Divers_SansCreation As List(Of C_EP_Consta_Divers)
        Get
            ' Unlike EP_Consta_Divers, this never builds the list.
            Return _EP_Consta_Divers
        End Get
        Set(value As List(Of C_EP_Consta_Divers))
            _EP_Consta_Divers = value
        End Set
    End Property


End Class
End Namespace
