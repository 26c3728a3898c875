' Keeps one shared list of C_General_Raison_non_visite entries. General_Raison_non_visite fills it
' on first read with five fixed reference/text pairs, while General_Raison_non_visite_SansCreation
' reads and writes the same field without creating or seeding it.
Namespace Virtualisation
Friend Class Liste_General_Raison_non_visite

    Private Shared _General_Raison_non_visite As List(Of C_General_Raison_non_visite)

    Public Sub New()
        '#################################### Initialisation des listes 

    End Sub

    Public Shared Sub Creer_Liste_General_Raison_non_visite()
        _General_Raison_non_visite = New List(Of C_General_Raison_non_visite)
    End Sub


    Public Shared Property General_Raison_non_visite As List(Of C_General_Raison_non_visite)
        Get
            ' Seeding happens only when the field is Nothing. A list assigned through either
            ' setter is returned as given, even when empty. Assigning Nothing makes the next read
            ' rebuild the five defaults, with codes "A" to "E" in that order.
            If _General_Raison_non_visite Is Nothing Then
                Creer_Liste_General_Raison_non_visite()
                'RefLieux, NomRaion
                _General_Raison_non_visite.Add(New C_General_Raison_non_visite("A", "Pièce inexistante"))
                _General_Raison_non_visite.Add(New C_General_Raison_non_visite("B", "Propriétaire absent"))
                _General_Raison_non_visite.Add(New C_General_Raison_non_visite("C", "Clés non fournies"))
                _General_Raison_non_visite.Add(New C_General_Raison_non_visite("D", "Pièce oubliée"))
                _General_Raison_non_visite.Add(New C_General_Raison_non_visite("E", "Pièce condamnée"))
            End If

            Return _General_Raison_non_visite

        End Get
        Set(ByVal value As List(Of C_General_Raison_non_visite))
            _General_Raison_non_visite = value
        End Set
    End Property

    Public Shared Property General_Raison_non_visite_SansCreation As List(Of C_General_Raison_non_visite)
        Get
            Return _General_Raison_non_visite
        End Get
        Set(ByVal value As List(Of C_General_Raison_non_visite))
            _General_Raison_non_visite = value
        End Set
    End Property


End Class
End Namespace
