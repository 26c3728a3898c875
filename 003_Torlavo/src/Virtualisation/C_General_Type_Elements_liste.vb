' Stores a part's reference, its name and two string arrays of substrate and covering names, along
' with a shared list of these records. Creer_Liste_General_Type_Elements_liste fills the list with
' blank records. Rechercher_composant_a_partir_du_nom then scans the list by NomParties through
' the _SansCreation property, which returns the same backing field as General_Type_Elements_liste.
' Extraire_element_C_General_Type_Elements_liste instead builds a standalone record from a coded
' string and does not touch the shared list.
Namespace Virtualisation
''' <summary>
''' Table contenant la liste des composants des parties. ainsi elle permet de charger directetement les composants des parites
''' </summary>
Friend Class C_General_Type_Elements_liste
    Public Property ref_parties As String
    Public Property NomParties As String

    Public Property Liste_nom_substrats As String()
    Public Property Liste_nom_revetements As String()

    Public Sub New()

    End Sub

    Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String, ByVal __Liste_nom_substrats As String(), ByVal __Liste_nom_revetements As String())
        ref_parties = __ref_parties
        NomParties = __NomParties
        Liste_nom_substrats = __Liste_nom_substrats
        Liste_nom_revetements = __Liste_nom_revetements
    End Sub
End Class

Friend Class Liste_General_Type_Elements_liste
    Private Shared _General_Type_Elements_liste As List(Of C_General_Type_Elements_liste)

    Public Shared Sub Creer_Liste_General_Type_Elements_liste()
        _General_Type_Elements_liste = New List(Of C_General_Type_Elements_liste)()
        ' Inclusive bounds give 10001 placeholder records, each with empty reference and name
        ' strings.
        For i As Integer = 0 To 10000
            Dim _Item As New C_General_Type_Elements_liste()
            _Item.ref_parties = ""
            _Item.NomParties = ""

            ReDim _Item.Liste_nom_substrats(-1)
            ReDim _Item.Liste_nom_revetements(-1)

            ' Each placeholder gets zero-length arrays rather than Nothing, so code that reads
            ' Length or loops over them sees an empty set.
            _Item.Liste_nom_substrats = New String(-1) {}
            _Item.Liste_nom_revetements = New String(-1) {}
            _General_Type_Elements_liste.Add(_Item)

        Next
    End Sub

    Public Shared Property General_Type_Elements_liste As List(Of C_General_Type_Elements_liste)
        Get
            Return _General_Type_Elements_liste
        End Get
        Set(ByVal value As List(Of C_General_Type_Elements_liste))
            _General_Type_Elements_liste = value
        End Set
    End Property

    Public Shared Property General_Type_Elements_liste_SansCreation As List(Of C_General_Type_Elements_liste)
        Get
            Return _General_Type_Elements_liste
        End Get
        Set(ByVal value As List(Of C_General_Type_Elements_liste))
            _General_Type_Elements_liste = value
        End Set
    End Property

    ''' <summary>
    ''' Linear scan that returns the first record whose NomParties equals _composant under the =
    ''' operator, or Nothing when none matches. With duplicates, the lowest index wins. For example,
    ''' on a freshly created list a search for an empty string returns the record at index 0. The
    ''' list must already exist, because reading Count on Nothing throws NullReferenceException.
    ''' </summary>
    Public Shared Function Rechercher_composant_a_partir_du_nom(ByVal _composant As String, Optional ByVal Nothin_si_non_trouve As Boolean = False) As C_General_Type_Elements_liste

        For i As Integer = 0 To General_Type_Elements_liste_SansCreation.Count - 1
            If General_Type_Elements_liste_SansCreation(i).NomParties = _composant Then
                Return General_Type_Elements_liste_SansCreation(i)
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Builds a new record that is not added to the shared list. Its values come from three calls
    ''' on _composant_codee, each passing "Non defini" as the third argument. ref_parties is never
    ''' set and stays Nothing.
    ''' </summary>
    Public Shared Function Extraire_element_C_General_Type_Elements_liste(ByVal _composant_codee As String) As C_General_Type_Elements_liste

        Dim _element As New C_General_Type_Elements_liste()
        _element.NomParties = Rechercher_composant_Valeur_speciale_Tableaux("Nom",
                                                                            _composant_codee,
                                                                            "Non defini")
        ReDim Preserve _element.Liste_nom_revetements(4)
        Dim substrat As String = Rechercher_composant_Valeur_speciale_Tableaux("Substrat",
                                                                               _composant_codee,
                                                                               "Non defini")

        Dim revetement As String = Rechercher_composant_Valeur_speciale_Tableaux("Revêtement sol",
                                                                               _composant_codee,
                                                                               "Non defini")
        ' Reset to an empty array and then grown to upper bound 0, which gives exactly one slot to
        ' hold the substrate value.
        _element.Liste_nom_substrats = New String(-1) {}
        ReDim Preserve _element.Liste_nom_substrats(0)
        _element.Liste_nom_substrats(0) = substrat

        ' Same pattern for coverings: the array ends up with a single element, the value returned
        ' for "Revêtement sol".
        _element.Liste_nom_revetements = New String(-1) {}
        ReDim Preserve _element.Liste_nom_revetements(0)

        _element.Liste_nom_revetements(0) = revetement

        Return _element
    End Function
End Class
End Namespace
