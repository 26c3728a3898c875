' Provides a shared, lazily created list of six C_Elec_commentaires_choix entries whose refPieces
' run from 1234.02.0001 to 1234.02.0006. The Elec_commentaires_choix getter builds it through
' Creer_Liste_Elec_commentaires_choix whenever the field is empty, then returns that one instance.
' Elec_commentaires_choix_SansCreation reads and writes the same field without building.
Namespace Virtualisation
Class Liste_Elec_commentaires_choix
    Private Shared _Elec_commentaires_choix As List(Of C_Elec_commentaires_choix)

    Public Shared Sub Creer_Liste_Elec_commentaires_choix()

        ' Replacing the field first directs the following Add calls into the new list and discards
        ' any previous one, caller additions included.
        Elec_commentaires_choix = New List(Of C_Elec_commentaires_choix)

        Elec_commentaires_choix.Add(New C_Elec_commentaires_choix("1234.02.0001", "Tableau de répartition"))
        Elec_commentaires_choix.Add(New C_Elec_commentaires_choix("1234.02.0002", "Déclenchement différentiel"))
        Elec_commentaires_choix.Add(New C_Elec_commentaires_choix("1234.02.0003", "Délestage"))
        Elec_commentaires_choix.Add(New C_Elec_commentaires_choix("1234.02.0004", "Coordonnées coffret electrique"))
        Elec_commentaires_choix.Add(New C_Elec_commentaires_choix("1234.02.0005", "Installation"))
        Elec_commentaires_choix.Add(New C_Elec_commentaires_choix("1234.02.0006", "Compteur"))


    End Sub

    Public Shared Property Elec_commentaires_choix As List(Of C_Elec_commentaires_choix)
        Get
            If Not (TypeOf (_Elec_commentaires_choix) Is List(Of C_Elec_commentaires_choix)) Then Creer_Liste_Elec_commentaires_choix()
            Return _Elec_commentaires_choix
        End Get
        Set(value As List(Of C_Elec_commentaires_choix))
            _Elec_commentaires_choix = value
        End Set
    End Property

    Public Shared Property Elec_commentaires_choix_SansCreation As List(Of C_Elec_commentaires_choix)
        Get
            ' Returns Nothing if Elec_commentaires_choix has never been read and no list was
            ' assigned.
            Return _Elec_commentaires_choix
        End Get
        Set(value As List(Of C_Elec_commentaires_choix))
            _Elec_commentaires_choix = value
        End Set
    End Property


End Class
End Namespace
