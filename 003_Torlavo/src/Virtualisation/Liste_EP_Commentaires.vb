' Provides one shared list of twelve comment texts keyed by references 1223.04.0001 to
' 1223.04.0012, created on first read. EP_Commentaires checks the backing field, runs
' Creer_EP_Commentaires if it holds no list, and returns the stored object itself.
' EP_Commentaires_SansCreation reads or sets the field with no creation step.
Namespace Virtualisation
Class Liste_EP_Commentaires
    Private Shared _EP_Commentaires As List(Of C_EP_Commentaires)

    Public Shared Sub Creer_EP_Commentaires()


        ' Replacing the field first means the Add calls below land in this new list, and any list
        ' previously held or assigned is dropped.
        EP_Commentaires = New List(Of C_EP_Commentaires)

        ' Entries are appended in reference order, so index n holds reference 1223.04.(n+1); for
        ' example, index 0 is 0001 and index 11 is 0012.
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0001", "Confirmation de la présence ou non de moisissures lors de l'analyse de l'air"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0002", "Présence de moisissures IDM4 sur ce lieu (*)"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0003", "Présence de moisissures IDM4 de manière localisée (clair de lune ou 1%, 5% ou 10%) sur ce lieu (*)"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0004", "Présence de salpêtre sur ce lieu (*)"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0005", "Ce bien constitue le lieu de vie d'un nourrisson dans le cadre du risque Plomb "))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0006", "Ce bien constitue le lieu de vie d'un enfant de moins de 6 ans dans le cadre du risque Plomb "))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0007", "+0.00M - C 10388"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0008", "-2.17M - ARC - 02-0002 - 05-0009"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0009", "Une anomalie de type torref a été detectée au niveau des réseaux électriques extérieurs"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0010", "Une anomalie de type étincelleur a été detectée au niveau des réseaux électriques extérieurs"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0011", "Une anomalie de type 1 a été detectée au niveau des réseaux électriques extérieurs"))
        EP_Commentaires.Add(New C_EP_Commentaires("1223.04.0012", "Une anomalie de type 2 a été detectée au niveau des réseaux électriques extérieurs"))

    End Sub

    Public Shared Property EP_Commentaires As List(Of C_EP_Commentaires)
        Get
            ' A caller that sets EP_Commentaires to Nothing gets a fresh copy of the twelve
            ' defaults on its next read.
            If Not (TypeOf (_EP_Commentaires) Is List(Of C_EP_Commentaires)) Then Creer_EP_Commentaires()
            Return _EP_Commentaires
        End Get
        Set(value As List(Of C_EP_Commentaires))
            _EP_Commentaires = value
        End Set
    End Property

    Public Shared Property EP_Commentaires_SansCreation As List(Of C_EP_Commentaires)
        Get
            Return _EP_Commentaires
        End Get
        Set(value As List(Of C_EP_Commentaires))
            _EP_Commentaires = value
        End Set
    End Property


End Class
End Namespace
