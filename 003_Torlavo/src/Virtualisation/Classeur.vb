' Holds in-memory reference tables as shared lists: photo caption templates, actor types,
' technical criteria, empty or occupied location codes, and several code-to-label tables for fee
' counting. All but the criteria table pair a row class, whose parameterless constructor sets
' every string to empty, with a holder class that keeps the list in a private shared field.
' Reading a holder's main property calls its Creer method the first time the field is Nothing.
' Every holder also has a _SansCreation property that reads or replaces the same field without
' building it, so it returns Nothing until the list is built or assigned. Codes repeat within
' several tables, so lookups must allow for more than one match.
Namespace Virtualisation
''' <summary>
'''  GENERAL TEXTE PHOTOS 
''' </summary>
Friend Class C_General_Texte_photos
    ''' <summary>
    ''' Lookup key kept as text, so comparisons are textual: "300" and "0300" are different keys.
    ''' </summary>
    Public Property refPieces As String
    Public Property Prestation As String
    ''' <summary>
    ''' Caption template with one composite format slot; String.Format("Vue du {0}", name) gives
    ''' "Vue du " followed by the name.
    ''' </summary>
    Public Property TextManuel As String

    ''' <summary>
    ''' Starts every field as an empty string, so a row built with an object initializer that leaves
    ''' out a property never holds Nothing there.
    ''' </summary>
    Public Sub New()

        ' _refPieces and its siblings are the backing fields VB generates for the auto-implemented
        ' properties above; writing them directly bypasses nothing, because the properties have no
        ' logic of their own.
        _refPieces = ""
        _Prestation = ""
        _TextManuel = ""


    End Sub
    ''' <summary>
    ''' Stores the three values as given, with no trimming or null check, so passing Nothing stores
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal __refPieces As String,
                   ByVal __Prestation As String,
                   ByVal __TextManuel As String)


        _refPieces = __refPieces
        _Prestation = __Prestation
        _TextManuel = __TextManuel


    End Sub

End Class
''' <summary>
'''  GENERAL TEXTE PHOTOS 
''' </summary>
Friend Class Liste_General_Texte_photos


    ''' <summary>
    ''' Builds a new list of 24 caption rows and overwrites the shared field, discarding any list
    ''' assigned earlier through a setter; callers still holding the old list keep it. Keys are not
    ''' unique: "301" appears twice with different templates ("Vue de la {0}" first, "Vue du {0}"
    ''' later) and "300" twice with the same one, so FirstOrDefault on "301" returns the "Vue de la"
    ''' row because it comes first.
    ''' </summary>
    Public Shared Sub Creer_Liste_General_Texte_photos()
        '---------------------------------------------------
        ' Instanciation de la classe "C_General_Texte_photos"
        '---------------------------------------------------
        _General_Texte_photos = New List(Of C_General_Texte_photos) From
                    {
            New C_General_Texte_photos() With {.refPieces = "216", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
             New C_General_Texte_photos() With {.refPieces = "212", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue des {0}"},
              New C_General_Texte_photos() With {.refPieces = "213", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
               New C_General_Texte_photos() With {.refPieces = "300", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "301", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "400", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "401", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "402", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue des {0}"},
        New C_General_Texte_photos() With {.refPieces = "403", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "405", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "410", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "404", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "407", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
         New C_General_Texte_photos() With {.refPieces = "408", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
          New C_General_Texte_photos() With {.refPieces = "406", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
          New C_General_Texte_photos() With {.refPieces = "409", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
          New C_General_Texte_photos() With {.refPieces = "301", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "302", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "303", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "304", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue de la {0}"},
        New C_General_Texte_photos() With {.refPieces = "300", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "500", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "501", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"},
        New C_General_Texte_photos() With {.refPieces = "502", .Prestation = "PHOTOTEXTE", .TextManuel = "Vue du {0}"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _General_Texte_photos As List(Of C_General_Texte_photos)


    ''' <summary>
    ''' Liste de tous les textes photos
    ''' </summary>
    Public Shared Property General_Texte_photos() As List(Of C_General_Texte_photos)

        Get
            ' Lazy creation: the builder runs only while the field is Nothing, so setting the
            ' property to Nothing makes the next read rebuild the default rows.
            If _General_Texte_photos Is Nothing Then _
                  Call Creer_Liste_General_Texte_photos()
            ' Returns the shared instance itself rather than a copy, so an Add or Remove by one
            ' caller is seen by every later reader.
            Return _General_Texte_photos
        End Get

        Set(ByVal value As List(Of C_General_Texte_photos))
            ' Replaces the table for readers of both this property and the _SansCreation one;
            ' Nothing is accepted and leads to a rebuild on the next read of this property.
            _General_Texte_photos = value
        End Set

    End Property


    ''' <summary>
    ''' Uses the same field as General_Texte_photos, but the getter never builds it, so a Nothing
    ''' result shows that neither Creer_Liste_General_Texte_photos nor a setter has filled the table
    ''' yet.
    ''' </summary>
    Public Shared Property General_Texte_photos_SansCreation() As List(Of C_General_Texte_photos)

        Get
            Return _General_Texte_photos
        End Get

        Set(ByVal value As List(Of C_General_Texte_photos))
            ' Writes the shared field directly, exactly as the main setter does.
            _General_Texte_photos = value
        End Set

    End Property

#End Region

End Class

''' <summary>
''' Type d'acteurs 
''' </summary>
Friend Class C_General_Type_Acteurs
    ''' <summary>
    ''' Not unique: "605", "610", "615" and "790" each map to several Nom values, and one Nom such
    ''' as "Maison" or "Pavillon" sits under more than one key.
    ''' </summary>
    Public Property refPieces As String
    Public Property Nom As String

    ''' <summary>
    ''' Leaves both strings empty rather than Nothing, as the other row classes here do.
    ''' </summary>
    Public Sub New()

        _refPieces = ""
        _Nom = ""

    End Sub
    ''' <summary>
    ''' Stores both arguments unchanged; Nothing passes through.
    ''' </summary>
    Public Sub New(ByVal __refPieces As String,
                   ByVal __Nom As String)


        _refPieces = __refPieces
        _Nom = __Nom

    End Sub

End Class

''' <summary>
''' Type_Acteurs 
''' </summary>
Friend Class Liste_General_Type_Acteurs


    ''' <summary>
    ''' Rebuilds the 15 actor-type rows and overwrites the shared field. A search on refPieces "610"
    ''' yields three rows (Maison, Pavillon, Propriété), so a caller that needs one name has to
    ''' choose among them; list order here is the order a Where or FirstOrDefault will see.
    ''' </summary>
    Public Shared Sub Creer_Liste_General_Type_Acteurss()
        '---------------------------------------------------
        ' Instanciation de la classe "C_General_Type_Acteurs"
        '---------------------------------------------------
        _General_Type_Acteurs = New List(Of C_General_Type_Acteurs) From
                    {
            New C_General_Type_Acteurs() With {.refPieces = "790", .Nom = "(FPE) Image ralbenex dessous page"},
            New C_General_Type_Acteurs() With {.refPieces = "801", .Nom = "(FPE) Image ralbenex dessous page"},
        New C_General_Type_Acteurs() With {.refPieces = "802", .Nom = "Bien achevé"},
        New C_General_Type_Acteurs() With {.refPieces = "803", .Nom = "Bien en inachevé"},
        New C_General_Type_Acteurs() With {.refPieces = "610", .Nom = "Maison"},
        New C_General_Type_Acteurs() With {.refPieces = "605", .Nom = "Maison"},
        New C_General_Type_Acteurs() With {.refPieces = "615", .Nom = "Maison Individuelle"},
        New C_General_Type_Acteurs() With {.refPieces = "605", .Nom = "Maison Neuve"},
        New C_General_Type_Acteurs() With {.refPieces = "610", .Nom = "Pavillon"},
        New C_General_Type_Acteurs() With {.refPieces = "615", .Nom = "Pavillon"},
        New C_General_Type_Acteurs() With {.refPieces = "610", .Nom = "Propriété"},
        New C_General_Type_Acteurs() With {.refPieces = "660", .Nom = "Truc 1"},
        New C_General_Type_Acteurs() With {.refPieces = "700", .Nom = "Truc 2"},
        New C_General_Type_Acteurs() With {.refPieces = "770", .Nom = "Truc 3"},
        New C_General_Type_Acteurs() With {.refPieces = "790", .Nom = "Truc 4"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _General_Type_Acteurs As List(Of C_General_Type_Acteurs)


    ''' <summary>
    ''' Liste de tous les Type_Acteurs
    ''' </summary>
    Public Shared Property General_Type_Acteurs() As List(Of C_General_Type_Acteurs)

        Get
            ' The builder runs only when the field is Nothing; an empty list assigned through a
            ' setter is not Nothing, so it stays empty and is never refilled with defaults.
            If _General_Type_Acteurs Is Nothing Then _
                  Call Creer_Liste_General_Type_Acteurss()
            Return _General_Type_Acteurs
        End Get

        Set(ByVal value As List(Of C_General_Type_Acteurs))
            _General_Type_Acteurs = value
        End Set

    End Property


    ''' <summary>
    ''' Reads or swaps the same shared field without building it; the getter returns Nothing before
    ''' the first build or assignment.
    ''' </summary>
    Public Shared Property General_Type_Acteurs_SansCreation() As List(Of C_General_Type_Acteurs)

        Get
            Return _General_Type_Acteurs
        End Get

        Set(ByVal value As List(Of C_General_Type_Acteurs))
            _General_Type_Acteurs = value
        End Set

    End Property

#End Region

End Class


''' <summary>
''' Critères techniques "hors mobilier"
''' </summary>
Friend Class Liste_Home_Inspection_criteres_techniques

    ''' <summary>
    ''' Sorts on the Tri property with LINQ OrderBy, which is stable, so rows with equal Tri keep
    ''' their current relative order. The result is a new list assigned back through ByRef, so the
    ''' caller's variable then points to it while the original list object stays unsorted. Passing a
    ''' property such as Home_Inspection_criteres_techniques writes the sorted list back through its
    ''' setter. A Nothing argument makes OrderBy throw ArgumentNullException; an empty list comes
    ''' back empty.
    ''' </summary>
    Public Shared Sub Trier_Criteres_Techniques(ByRef _liste As List(Of C_Z_HomeInspection_Criteres))
        ''''''''''''''''''''''''''''''''
        ' Classement de la liste des critères par ordre de tri
        ''''''''''''''''''''''''''''''''
        _liste = _liste.OrderBy(Function(p) p.Tri).ToList()
    End Sub


    '---------------------------------------------------
    ' Création de la collection
    '---------------------------------------------------
    Public Shared Sub Creer_Home_Inspection_criteres_techniques()

        '---------------------------------------------------
        ' Instanciation de la classe "C_Z_HomeInspection_Criteres"
        '---------------------------------------------------

        _Home_Inspection_criteres_techniques = New List(Of C_Z_HomeInspection_Criteres) From
                    {
                        New C_Z_HomeInspection_Criteres() With {.Id = 1, .Libelle = "Année de construction", .TypeBien = "MAISON", .NumOrdre = 15, .NumOrdrePapier = 1},
                        New C_Z_HomeInspection_Criteres() With {.Id = 12, .Libelle = "Type de construction", .TypeBien = "MAISON", .NumOrdre = 50, .NumOrdrePapier = 4},
                        New C_Z_HomeInspection_Criteres() With {.Id = 13, .Libelle = "Mitoyenneté", .TypeBien = "MAISON", .NumOrdre = 55, .NumOrdrePapier = 4},
                        New C_Z_HomeInspection_Criteres() With {.Id = 27, .Libelle = "Identification du syndicat de copropriétaires", .TypeBien = "TOUS", .NumOrdre = 20, .NumOrdrePapier = 1},
                        New C_Z_HomeInspection_Criteres() With {.Id = 28, .Libelle = "Usage", .TypeBien = "MAISON", .NumOrdre = 65, .NumOrdrePapier = 4}
                    }
    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _Home_Inspection_criteres_techniques As List(Of C_Z_HomeInspection_Criteres)



    ''' <summary>
    ''' Liste de tous les critères techniques
    ''' </summary>
    Public Shared Property Home_Inspection_criteres_techniques() As List(Of C_Z_HomeInspection_Criteres)

        Get
            ' The first read builds five default criteria with Ids 1, 12, 13, 27 and 28. Their
            ' NumOrdre values (15, 50, 55, 20, 65) do not follow Id order, and three rows share
            ' NumOrdrePapier 4, so list position says nothing about either ordering.
            If _Home_Inspection_criteres_techniques Is Nothing Then _
                  Call Creer_Home_Inspection_criteres_techniques()
            ' The getter does not sort; Tri order exists only after Trier_Criteres_Techniques has
            ' been applied to the list.
            Return _Home_Inspection_criteres_techniques
        End Get

        Set(ByVal value As List(Of C_Z_HomeInspection_Criteres))
            ' Assigning here, for example the sorted list returned through
            ' Trier_Criteres_Techniques, replaces the table for every reader of both properties.
            _Home_Inspection_criteres_techniques = value
        End Set

    End Property
    ''' <summary>
    ''' Same field without lazy creation; returns Nothing until the criteria have been built or
    ''' assigned.
    ''' </summary>
    Public Shared Property Home_Inspection_criteres_techniques_SansCreation() As List(Of C_Z_HomeInspection_Criteres)

        Get
            Return _Home_Inspection_criteres_techniques
        End Get

        Set(ByVal value As List(Of C_Z_HomeInspection_Criteres))
            _Home_Inspection_criteres_techniques = value
        End Set

    End Property

#End Region

End Class


''' <summary>
''' Biens vides / occupés
''' </summary>
Friend Class C_General_Bien_Vide_occupe
    ''' <summary>
    ''' Location code kept as text with leading zeros, e.g. "002"; converting it to a number gives
    ''' 2, which no longer matches as a string.
    ''' </summary>
    Public Property RefLieux As String
    Public Property NomType As String
    ''' <summary>
    ''' Holds the same value as NomType in every default row built below.
    ''' </summary>
    Public Property NomTypeDetails As String

    ''' <summary>
    ''' Starts all three strings empty, so no property is Nothing unless a caller assigns Nothing.
    ''' </summary>
    Public Sub New()

        _RefLieux = ""
        _NomType = ""
        _NomTypeDetails = ""

    End Sub
    ''' <summary>
    ''' Copies the arguments into the backing fields as given.
    ''' </summary>
    Public Sub New(ByVal __RefLieux As String,
                   ByVal __NomType As String,
                   ByVal __NomTypeDetails As String)


        _RefLieux = __RefLieux
        _NomType = __NomType
        _NomTypeDetails = __NomTypeDetails

    End Sub

End Class

''' <summary>
''' Biens vides / occupés
''' </summary>
Friend Class Liste_General_Bien_Vide_occupe


    ''' <summary>
    ''' Builds 29 rows, all with NomType and NomTypeDetails set to "INHABITE". Codes repeat exactly:
    ''' six "002" rows, four each of "006" and "108", and three each of "001" and "007" to "010".
    ''' The class does not override Equals, so Distinct treats identical rows as separate objects:
    ''' Count on "002" returns 6, while Any returns True for a single match.
    ''' </summary>
    Public Shared Sub Creer_Liste_General_Bien_Vide_occupe()
        '---------------------------------------------------
        ' Instanciation de la classe "C_General_Bien_Vide_occupe"
        '---------------------------------------------------

        _General_Bien_Vide_occupe = New List(Of C_General_Bien_Vide_occupe) From
                    {
            New C_General_Bien_Vide_occupe() With {.RefLieux = "002", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
            New C_General_Bien_Vide_occupe() With {.RefLieux = "002", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "002", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "002", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "002", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "002", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "006", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "006", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "006", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "006", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "108", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "108", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "108", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "108", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "001", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "001", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "001", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "007", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "007", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "007", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "008", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "008", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "008", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "009", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "009", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "009", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "010", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "010", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"},
        New C_General_Bien_Vide_occupe() With {.RefLieux = "010", .NomType = "INHABITE", .NomTypeDetails = "INHABITE"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _General_Bien_Vide_occupe As List(Of C_General_Bien_Vide_occupe)


    ''' <summary>
    ''' Liste de tous les biens vides / occupés
    ''' </summary>
    Public Shared Property General_Bien_Vide_occupe() As List(Of C_General_Bien_Vide_occupe)

        Get
            ' The builder runs only while the field is Nothing, so a list assigned earlier through
            ' either setter is kept as it is.
            If _General_Bien_Vide_occupe Is Nothing Then _
                  Call Creer_Liste_General_Bien_Vide_occupe()
            ' Hands out the shared list itself; changes made through it affect every other reader.
            Return _General_Bien_Vide_occupe
        End Get

        Set(ByVal value As List(Of C_General_Bien_Vide_occupe))
            ' Replaces the table for all readers; assigning Nothing makes the next read of this
            ' property rebuild the 29 defaults.
            _General_Bien_Vide_occupe = value
        End Set

    End Property


    ''' <summary>
    ''' Gives access to the field without triggering creation, so it reports Nothing when the table
    ''' has not been loaded.
    ''' </summary>
    Public Shared Property General_Bien_Vide_occupe_SansCreation() As List(Of C_General_Bien_Vide_occupe)

        Get
            Return _General_Bien_Vide_occupe
        End Get

        Set(ByVal value As List(Of C_General_Bien_Vide_occupe))
            _General_Bien_Vide_occupe = value
        End Set

    End Property

#End Region

End Class

''' <summary>
''' COMPTAGE HONORAIRES : INDICES CHAMP
''' </summary>
Friend Class C_EP_IndicesCHAMP
    ''' <summary>
    ''' Numeric code kept as text, so comparing it with an Integer needs a conversion, and a leading
    ''' zero or a space breaks an equality match.
    ''' </summary>
    Public Property ref_parties As String
    Public Property NomParties As String

    ''' <summary>
    ''' Leaves both fields empty so a row never starts with Nothing.
    ''' </summary>
    Public Sub New()

        _ref_parties = ""
        _NomParties = ""


    End Sub
    Public Sub New(ByVal __ref_parties As String,
                   ByVal __NomParties As String)


        _ref_parties = __ref_parties
        _NomParties = __NomParties


    End Sub

End Class
''' <summary>
'''  COMPTAGE HONORAIRES : INDICES CHAMP
''' </summary>
Friend Class Liste_EP_IndicesCHAMP


    ''' <summary>
    ''' Rebuilds six rows for codes 1, 2, 3, 4, 6 and 7; there is no row for "5", so a lookup for it
    ''' finds nothing and FirstOrDefault returns Nothing.
    ''' </summary>
    Public Shared Sub Creer_EP_Indices()
        '---------------------------------------------------
        ' Instanciation de la classe "C_EP_IndicesCHAMP"
        '---------------------------------------------------
        _EP_Indices = New List(Of C_EP_IndicesCHAMP) From
                    {
            New C_EP_IndicesCHAMP() With {.ref_parties = "1", .NomParties = "RAMONEUR"},
            New C_EP_IndicesCHAMP() With {.ref_parties = "2", .NomParties = "REGISSEUR"},
            New C_EP_IndicesCHAMP() With {.ref_parties = "3", .NomParties = "SYNDIC"},
            New C_EP_IndicesCHAMP() With {.ref_parties = "4", .NomParties = "CABINET COMPTABLE"},
            New C_EP_IndicesCHAMP() With {.ref_parties = "6", .NomParties = "AUTRE"},
            New C_EP_IndicesCHAMP() With {.ref_parties = "7", .NomParties = "NOTAIRE"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _EP_Indices As List(Of C_EP_IndicesCHAMP)


    ''' <summary>
    ''' Liste de tous les indices
    ''' </summary>
    Public Shared Property EP_Indices() As List(Of C_EP_IndicesCHAMP)

        Get
            ' Each Liste_EP_ class declares its own private shared field, here _EP_Indices, so
            ' this check and build touch only this class's table, never the fields with the same
            ' name in the PAR and TER classes.
            If _EP_Indices Is Nothing Then _
                  Call Creer_EP_Indices()
            ' Returns the shared instance, not a copy.
            Return _EP_Indices
        End Get

        Set(ByVal value As List(Of C_EP_IndicesCHAMP))
            _EP_Indices = value
        End Set

    End Property


    ''' <summary>
    ''' Same field without creation; returns Nothing until Creer_EP_Indices has run or a list has
    ''' been assigned.
    ''' </summary>
    Public Shared Property EP_Indices_SansCreation() As List(Of C_EP_IndicesCHAMP)

        Get
            Return _EP_Indices
        End Get

        Set(ByVal value As List(Of C_EP_IndicesCHAMP))
            _EP_Indices = value
        End Set

    End Property

#End Region

End Class

''' <summary>
''' COMPTAGE HONORAIRES : INDICES PAR
''' </summary>
Friend Class C_EP_IndicesPAR
    ''' <summary>
    ''' Code kept as text; the same label can carry a different code in another table ("AUTRE" is
    ''' "4" here and "6" in Liste_EP_IndicesCHAMP), so a code only has meaning within its own table.
    ''' </summary>
    Public Property ref_parties As String
    Public Property NomParties As String

    ''' <summary>
    ''' Initialises both strings to empty.
    ''' </summary>
    Public Sub New()

        _ref_parties = ""
        _NomParties = ""


    End Sub
    Public Sub New(ByVal __ref_parties As String,
                   ByVal __NomParties As String)


        _ref_parties = __ref_parties
        _NomParties = __NomParties


    End Sub

End Class
''' <summary>
'''  COMPTAGE HONORAIRES : INDICES PAR
''' </summary>
Friend Class Liste_EP_IndicesPAR


    ''' <summary>
    ''' Creates three rows (ACQUEREUR, CO ACQUEREUR, AUTRE) with codes 1, 2 and 4; "3" has no row.
    ''' The name matches the method in Liste_EP_IndicesCHAMP and Liste_EP_IndicesTER, so a call must
    ''' be qualified with this class to fill this table.
    ''' </summary>
    Public Shared Sub Creer_EP_Indices()
        '---------------------------------------------------
        ' Instanciation de la classe "C_EP_IndicesPAR"
        '---------------------------------------------------
        _EP_Indices = New List(Of C_EP_IndicesPAR) From
                    {
            New C_EP_IndicesPAR() With {.ref_parties = "1", .NomParties = "ACQUEREUR"},
            New C_EP_IndicesPAR() With {.ref_parties = "2", .NomParties = "CO ACQUEREUR"},
            New C_EP_IndicesPAR() With {.ref_parties = "4", .NomParties = "AUTRE"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _EP_Indices As List(Of C_EP_IndicesPAR)


    ''' <summary>
    ''' Liste de tous les indices
    ''' </summary>
    Public Shared Property EP_Indices() As List(Of C_EP_IndicesPAR)

        Get
            ' Builds on first read only; an assigned empty list is kept and never refilled.
            If _EP_Indices Is Nothing Then _
                  Call Creer_EP_Indices()
            Return _EP_Indices
        End Get

        Set(ByVal value As List(Of C_EP_IndicesPAR))
            _EP_Indices = value
        End Set

    End Property


    ''' <summary>
    ''' Reads or replaces this class's field without building it.
    ''' </summary>
    Public Shared Property EP_Indices_SansCreation() As List(Of C_EP_IndicesPAR)

        Get
            Return _EP_Indices
        End Get

        Set(ByVal value As List(Of C_EP_IndicesPAR))
            _EP_Indices = value
        End Set

    End Property

#End Region

End Class

''' <summary>
''' COMPTAGE HONORAIRES : INDICES TER
''' </summary>
Friend Class C_EP_IndicesTER
    ''' <summary>
    ''' Code kept as text; this table has no "1" row.
    ''' </summary>
    Public Property ref_parties As String
    Public Property NomParties As String

    ''' <summary>
    ''' Initialises both strings to empty.
    ''' </summary>
    Public Sub New()

        _ref_parties = ""
        _NomParties = ""


    End Sub
    Public Sub New(ByVal __ref_parties As String,
                   ByVal __NomParties As String)


        _ref_parties = __ref_parties
        _NomParties = __NomParties


    End Sub

End Class
''' <summary>
'''  COMPTAGE HONORAIRES : INDICES TER
''' </summary>
Friend Class Liste_EP_IndicesTER


    ''' <summary>
    ''' Rows follow the alphabetical order of NomParties, not the order of the codes, so "7" comes
    ''' first. Sorting by ref_parties as text gives 2, 3, 4, 5, 6, 7, 8. A display that relies on
    ''' list position shows the alphabetical order.
    ''' </summary>
    Public Shared Sub Creer_EP_Indices()
        '---------------------------------------------------
        ' Instanciation de la classe "C_EP_IndicesTER"
        '---------------------------------------------------
        _EP_Indices = New List(Of C_EP_IndicesTER) From
                    {
            New C_EP_IndicesTER() With {.ref_parties = "7", .NomParties = "AGENT IMMOBILIER"},
            New C_EP_IndicesTER() With {.ref_parties = "2", .NomParties = "ARCHITECTE"},
            New C_EP_IndicesTER() With {.ref_parties = "3", .NomParties = "ASSURANCE DOMMAGE OUVRAGE"},
            New C_EP_IndicesTER() With {.ref_parties = "4", .NomParties = "AUTRE"},
            New C_EP_IndicesTER() With {.ref_parties = "5", .NomParties = "BANQUE"},
            New C_EP_IndicesTER() With {.ref_parties = "6", .NomParties = "DIAGNOSTIQUEUR"},
            New C_EP_IndicesTER() With {.ref_parties = "8", .NomParties = "SYNDIC"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _EP_Indices As List(Of C_EP_IndicesTER)


    ''' <summary>
    ''' Liste de tous les indices
    ''' </summary>
    Public Shared Property EP_Indices() As List(Of C_EP_IndicesTER)

        Get
            ' Builds the seven rows only while the field is Nothing; setting the property to
            ' Nothing brings the defaults back on the next read.
            If _EP_Indices Is Nothing Then _
                  Call Creer_EP_Indices()
            Return _EP_Indices
        End Get

        Set(ByVal value As List(Of C_EP_IndicesTER))
            _EP_Indices = value
        End Set

    End Property


    ''' <summary>
    ''' Same field without lazy creation, so Nothing here means the table was never built or was
    ''' cleared.
    ''' </summary>
    Public Shared Property EP_Indices_SansCreation() As List(Of C_EP_IndicesTER)

        Get
            Return _EP_Indices
        End Get

        Set(ByVal value As List(Of C_EP_IndicesTER))
            _EP_Indices = value
        End Set

    End Property

#End Region

End Class

''' <summary>
''' COMPTAGE HONORAIRES : INSECTES
''' </summary>
Friend Class C_EP_InsectesPAR
    ''' <summary>
    ''' The labels in this table reuse names from Liste_EP_InsectesCHAMP under other codes, so codes
    ''' cannot be carried from one table to the other.
    ''' </summary>
    Public Property ref_parties As String
    Public Property NomParties As String

    ''' <summary>
    ''' Leaves both fields empty rather than Nothing.
    ''' </summary>
    Public Sub New()

        _ref_parties = ""
        _NomParties = ""


    End Sub
    Public Sub New(ByVal __ref_parties As String,
                   ByVal __NomParties As String)


        _ref_parties = __ref_parties
        _NomParties = __NomParties


    End Sub

End Class
''' <summary>
'''  COMPTAGE HONORAIRES : INSECTES
''' </summary>
Friend Class Liste_EP_InsectesPAR


    ''' <summary>
    ''' Two rows with codes 6 and 7; the same labels TERMITES and VERMOULURE use codes 10 and 11 in
    ''' Liste_EP_InsectesCHAMP.
    ''' </summary>
    Public Shared Sub Creer_EP_Insectes()
        '---------------------------------------------------
        ' Instanciation de la classe "C_EP_InsectesPAR"
        '---------------------------------------------------
        _EP_Insectes = New List(Of C_EP_InsectesPAR) From
                    {
            New C_EP_InsectesPAR() With {.ref_parties = "6", .NomParties = "TERMITES"},
            New C_EP_InsectesPAR() With {.ref_parties = "7", .NomParties = "VERMOULURE"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _EP_Insectes As List(Of C_EP_InsectesPAR)


    ''' <summary>
    ''' Liste de tous les insectes
    ''' </summary>
    Public Shared Property EP_Insectes() As List(Of C_EP_InsectesPAR)

        Get
            ' This _EP_Insectes field belongs to this class alone; building it leaves the field of
            ' the same name in Liste_EP_InsectesCHAMP untouched.
            If _EP_Insectes Is Nothing Then _
                  Call Creer_EP_Insectes()
            Return _EP_Insectes
        End Get

        Set(ByVal value As List(Of C_EP_InsectesPAR))
            _EP_Insectes = value
        End Set

    End Property


    ''' <summary>
    ''' Reads or replaces the field without building it; Nothing until the first build or
    ''' assignment.
    ''' </summary>
    Public Shared Property EP_Insectes_SansCreation() As List(Of C_EP_InsectesPAR)

        Get
            Return _EP_Insectes
        End Get

        Set(ByVal value As List(Of C_EP_InsectesPAR))
            _EP_Insectes = value
        End Set

    End Property

#End Region

End Class

''' <summary>
''' COMPTAGE HONORAIRES : INSECTES
''' </summary>
Friend Class C_EP_InsectesCHAMP
    ''' <summary>
    ''' Code kept as text, so ordering by it is ordinal: "10" sorts before "2".
    ''' </summary>
    Public Property ref_parties As String
    Public Property NomParties As String

    ''' <summary>
    ''' Initialises both strings to empty.
    ''' </summary>
    Public Sub New()

        _ref_parties = ""
        _NomParties = ""


    End Sub
    Public Sub New(ByVal __ref_parties As String,
                   ByVal __NomParties As String)


        _ref_parties = __ref_parties
        _NomParties = __NomParties


    End Sub

End Class
''' <summary>
'''  COMPTAGE HONORAIRES : INSECTES
''' </summary>
Friend Class Liste_EP_InsectesCHAMP


    ''' <summary>
    ''' Ten rows listed in ordinal string order of ref_parties: "1", "10", "11", "2", "3" and so on,
    ''' with no "4". OrderBy on the string key keeps this order, while ordering on
    ''' Integer.Parse(ref_parties) moves 10 and 11 after 9.
    ''' </summary>
    Public Shared Sub Creer_EP_Insectes()
        '---------------------------------------------------
        ' Instanciation de la classe "C_EP_InsectesCHAMP"
        '---------------------------------------------------
        _EP_Insectes = New List(Of C_EP_InsectesCHAMP) From
                    {
            New C_EP_InsectesCHAMP() With {.ref_parties = "1", .NomParties = "PLOMB"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "10", .NomParties = "TERMITES"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "11", .NomParties = "VERMOULURE"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "2", .NomParties = "AMIANTE"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "3", .NomParties = "DPE"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "5", .NomParties = "PARASITES JARDINS"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "6", .NomParties = "ELECTRICITE"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "7", .NomParties = "MESURE CARREZ"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "8", .NomParties = "ERP"},
            New C_EP_InsectesCHAMP() With {.ref_parties = "9", .NomParties = "GAZ"}
                    }

    End Sub


#Region "Interface"
    '---------------------------------------------------
    ' Déclaration de la collection
    '---------------------------------------------------
    Private Shared _EP_Insectes As List(Of C_EP_InsectesCHAMP)


    ''' <summary>
    ''' Liste de tous les insectes
    ''' </summary>
    Public Shared Property EP_Insectes() As List(Of C_EP_InsectesCHAMP)

        Get
            ' Builds the ten rows on first read only; a list set earlier through either setter,
            ' even an empty one, is left as is.
            If _EP_Insectes Is Nothing Then _
                  Call Creer_EP_Insectes()
            Return _EP_Insectes
        End Get

        Set(ByVal value As List(Of C_EP_InsectesCHAMP))
            ' Replaces the table for every reader of both properties of this class.
            _EP_Insectes = value
        End Set

    End Property


    ''' <summary>
    ''' Gives direct access to the field with no lazy creation, so it returns Nothing until
    ''' Creer_EP_Insectes has run or a list has been assigned.
    ''' </summary>
    Public Shared Property EP_Insectes_SansCreation() As List(Of C_EP_InsectesCHAMP)

        Get
            Return _EP_Insectes
        End Get

        Set(ByVal value As List(Of C_EP_InsectesCHAMP))
            _EP_Insectes = value
        End Set

    End Property

#End Region

End Class

End Namespace
