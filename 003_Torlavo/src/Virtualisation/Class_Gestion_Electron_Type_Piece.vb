' Builds, for each category of this file, a shared list of small reference-and-name records copied
' from the collection Types_PieceTous. Each Liste_ class pairs a Creer_ builder with a shared list
' property that holds the result, plus a _SansCreation property that reads that list without ever
' yielding Nothing. Data flows one way: a builder walks Types_PieceTous, wraps each entry's
' ReferencePiece and NomType in a record, and replaces the stored list in a single assignment.
' Builders must run after Types_PieceTous is filled; otherwise their list keeps its earlier value,
' which is Nothing until first built or assigned.
Namespace Virtualisation
'maison
#Region "Maison"
'Cette classe correspond au type qu'un utilisateur créé, ex: Living
Friend Class Liste_General_Type_habitation
    ''' <summary>
    ''' Copies every entry of Types_PieceTous, in order and with no filtering, into a fresh list,
    ''' then swaps it in. Example: two source entries with references R1 and R2 give a two-record
    ''' list whose Reference values are R1 then R2. Calling it again replaces the list instance, so
    ''' code still holding the old list keeps the stale copy.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Habitation()
        Dim _Liste_General_Type_Habitation_Filtre As New List(Of C_General_Type_habitation)

        ' A Nothing source leaves the stored list untouched rather than clearing it, so a list
        ' from an earlier run survives. An empty source stores an empty list.
        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Habitation_Filtre.Add(New C_General_Type_habitation(item.ReferencePiece, item.NomType))
            Next
            ' The store happens only after the loop, so readers of the property do not see a
            ' partly filled list.
            General_Type_habitation = _Liste_General_Type_Habitation_Filtre
        End If

    End Sub

    ''' <summary>
    ''' One list for the whole program. It stays Nothing until the builder runs with a non-null
    ''' source or a caller assigns it.
    ''' </summary>
    Public Shared Property General_Type_habitation As List(Of C_General_Type_habitation)

    ''' <summary>
    ''' The getter hands back a new empty list when nothing is stored but does not keep it, so items
    ''' added to that returned list are lost. Once a list is stored, the same instance comes back
    ''' and additions go straight into it. The setter writes through, so setting Nothing brings back
    ''' the empty fallback.
    ''' </summary>
    Public Shared Property General_Type_habitation_Sans_Creation As List(Of C_General_Type_habitation)
        Get
            If General_Type_habitation Is Nothing Then
                Return New List(Of C_General_Type_habitation)
            Else
                Return General_Type_habitation
            End If
        End Get
        Set(value As List(Of C_General_Type_habitation))
            General_Type_habitation = value
        End Set
    End Property
End Class
Friend Class C_General_Type_habitation
    ''' <summary>
    ''' Leaves both Reference and NomType as Nothing.
    ''' </summary>
    Sub New()
    End Sub
    ''' <summary>
    ''' Stores the values exactly as given, with no checks, so Nothing or duplicate references pass
    ''' through unchanged.
    ''' </summary>
    Public Sub New(__Reference As String, __NomType As String)
        Reference = __Reference
        NomType = __NomType
    End Sub
    ''' <summary>
    ''' Filled from the source entry's ReferencePiece.
    ''' </summary>
    Public Property Reference As String
    Public Property NomType As String
End Class
#End Region
'superstructure
#Region "Charpente"
Friend Class Liste_General_Type_Charpente
    ''' <summary>
    ''' Same copy-then-replace steps as the house-type builder, reading the same Types_PieceTous.
    ''' When both run on the same source, the two lists hold the same references and names.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Charpentes()
        Dim _Liste_General_Type_Charpente_Filtre As New List(Of C_General_Type_Charpente)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Charpente_Filtre.Add(New C_General_Type_Charpente(item.ReferencePiece, item.NomType))

            Next
            General_Type_Charpente = _Liste_General_Type_Charpente_Filtre
        End If

    End Sub

    Public Shared Property General_Type_Charpente As List(Of C_General_Type_Charpente)

    ''' <summary>
    ''' Null-safe read with the same behaviour: an unstored empty list while Nothing, otherwise the
    ''' live stored list.
    ''' </summary>
    Public Shared Property General_Type_Charpente_SansCreation As List(Of C_General_Type_Charpente)
        Get
            If General_Type_Charpente Is Nothing Then
                Return New List(Of C_General_Type_Charpente)
            Else
                Return General_Type_Charpente
            End If
        End Get
        Set(value As List(Of C_General_Type_Charpente))
            General_Type_Charpente = value
        End Set
    End Property
End Class
#End Region
#Region "General_Type_Dalle_sol"
Friend Class Liste_General_Type_Dalle_Sol
    ''' <summary>
    ''' Wraps every source entry as a C_General_Type_Dalle_sol. ReferencePiece lands in refPieces
    ''' and NomType in Nom.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Dalle_Sol()
        Dim _Liste_General_Type_Dalle_Sol_Filtre As New List(Of C_General_Type_Dalle_sol)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Dalle_Sol_Filtre.Add(New C_General_Type_Dalle_sol(item.ReferencePiece, item.NomType))
            Next
            General_Type_Dalle_Sol = _Liste_General_Type_Dalle_Sol_Filtre
        End If

    End Sub

    Public Shared Property General_Type_Dalle_Sol As List(Of C_General_Type_Dalle_sol)

    ''' <summary>
    ''' While General_Type_Dalle_Sol is Nothing, each read returns a different empty list.
    ''' </summary>
    Public Shared Property General_Type_Dalle_Sol_SansCreation As List(Of C_General_Type_Dalle_sol)
        Get

            If General_Type_Dalle_Sol Is Nothing Then
                Return New List(Of C_General_Type_Dalle_sol)
            Else
                Return General_Type_Dalle_Sol
            End If
        End Get
        Set(value As List(Of C_General_Type_Dalle_sol))
            General_Type_Dalle_Sol = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Dalle_sol
    Sub New()
    End Sub
    ''' <summary>
    ''' Unlike the house-type record, these fields are named refPieces and Nom, yet they receive the
    ''' same ReferencePiece and NomType values.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region " GENERAL_TYPE_ELEMENT"
Friend Class Liste_General_Type_Elements
    ''' <summary>
    ''' Rebuilds General_Type_Elements from the full source. A Nothing source keeps whatever list
    ''' was there before.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Elements()
        Dim _Liste_General_Type_Elements_Filtre As New List(Of C_General_Type_Elements)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Elements_Filtre.Add(New C_General_Type_Elements(item.ReferencePiece, item.NomType))
            Next
            General_Type_Elements = _Liste_General_Type_Elements_Filtre
        End If

    End Sub

    Public Shared Property General_Type_Elements As List(Of C_General_Type_Elements)

    ''' <summary>
    ''' Assigning through this setter is the same as assigning General_Type_Elements directly.
    ''' </summary>
    Public Shared Property General_Type_Elements_SansCreation As List(Of C_General_Type_Elements)
        Get
            If General_Type_Elements Is Nothing Then
                Return New List(Of C_General_Type_Elements)
            Else
                Return General_Type_Elements
            End If
        End Get
        Set(value As List(Of C_General_Type_Elements))
            General_Type_Elements = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Elements
    ''' <summary>
    ''' Leaves refPieces and Nom as Nothing.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region "General_Type_Fenetres"
Friend Class Liste_General_Type_Fenetres
    ''' <summary>
    ''' Produces one C_General_Type_Fenetre per source entry. The list length always equals the
    ''' source count at the time of the call.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Fenetres()
        Dim _Liste_General_Type_Fenetres_Filtre As New List(Of C_General_Type_Fenetre)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Fenetres_Filtre.Add(New C_General_Type_Fenetre(item.ReferencePiece, item.NomType))
            Next
            General_Type_Fenetres = _Liste_General_Type_Fenetres_Filtre
        End If

    End Sub

    Public Shared Property General_Type_Fenetres As List(Of C_General_Type_Fenetre)

    ''' <summary>
    ''' Callers can enumerate the result without a null check. Adding to it only persists once a
    ''' list has actually been stored.
    ''' </summary>
    Public Shared Property General_Type_Fenetres_SansCreation As List(Of C_General_Type_Fenetre)
        Get
            If General_Type_Fenetres Is Nothing Then
                Return New List(Of C_General_Type_Fenetre)
            Else
                Return General_Type_Fenetres
            End If
        End Get
        Set(value As List(Of C_General_Type_Fenetre))
            General_Type_Fenetres = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Fenetre
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies both strings verbatim.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region "General_Type_Isolation"
Friend Class Liste_General_Type_Isolation
    ''' <summary>
    ''' Same pattern again: build a local list, then publish it only when Types_PieceTous is not
    ''' Nothing.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Isolation()
        Dim _Liste_General_Type_Isolation_Filtre As New List(Of C_General_Type_Isolation)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Isolation_Filtre.Add(New C_General_Type_Isolation(item.ReferencePiece, item.NomType))

            Next
            General_Type_Isolation = _Liste_General_Type_Isolation_Filtre

        End If

    End Sub

    Public Shared Property General_Type_Isolation As List(Of C_General_Type_Isolation)

    ''' <summary>
    ''' Returns the stored list itself, not a copy, so changes made through it are visible to every
    ''' other reader.
    ''' </summary>
    Public Shared Property General_Type_Isolation_SansCreation As List(Of C_General_Type_Isolation)
        Get
            If General_Type_Isolation Is Nothing Then
                Return New List(Of C_General_Type_Isolation)
            Else
                Return General_Type_Isolation
            End If
        End Get
        Set(value As List(Of C_General_Type_Isolation))
            General_Type_Isolation = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Isolation
    Sub New()
    End Sub
    ''' <summary>
    ''' No validation, so empty or Nothing references are kept as they are.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region "General_Type_Murs_porteurs"
Friend Class Liste_General_Type_Murs_porteurs
    ''' <summary>
    ''' Builds the list for this category from the shared source. Because no entry is skipped, it
    ''' matches the other lists built from the same source.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Murs_porteurs()
        Dim _Liste_General_Type_Murs_porteurs_Filtre As New List(Of C_General_Type_Murs_porteurs)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_Murs_porteurs_Filtre.Add(New C_General_Type_Murs_porteurs(item.ReferencePiece, item.NomType))
            Next
            General_Type_Murs_porteurs = _Liste_General_Type_Murs_porteurs_Filtre

        End If

    End Sub

    Public Shared Property General_Type_Murs_porteurs As List(Of C_General_Type_Murs_porteurs)

    ''' <summary>
    ''' The fallback list is not stored, so General_Type_Murs_porteurs stays Nothing after a read.
    ''' </summary>
    Public Shared Property General_Type_Murs_porteurs_SansCreation As List(Of C_General_Type_Murs_porteurs)
        Get
            If General_Type_Murs_porteurs Is Nothing Then
                Return New List(Of C_General_Type_Murs_porteurs)
            Else
                Return General_Type_Murs_porteurs
            End If
        End Get
        Set(value As List(Of C_General_Type_Murs_porteurs))
            General_Type_Murs_porteurs = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Murs_porteurs
    Sub New()
    End Sub
    ''' <summary>
    ''' Both values come from the builder's ReferencePiece and NomType.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region "GENERAL_TYPE_PLAFOND"
Friend Class Liste_General_Type_plafond
    ''' <summary>
    ''' Replaces General_Type_plafond wholesale on each successful call; earlier edits to the old
    ''' list are dropped.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_plafond()
        Dim _Liste_General_Type_plafond_Filtre As New List(Of C_General_Type_Plafond)

        If Types_PieceTous IsNot Nothing Then
            For Each item In Types_PieceTous
                _Liste_General_Type_plafond_Filtre.Add(New C_General_Type_Plafond(item.ReferencePiece, item.NomType))

            Next
            General_Type_plafond = _Liste_General_Type_plafond_Filtre

        End If

    End Sub

    Public Shared Property General_Type_plafond As List(Of C_General_Type_Plafond)

    ''' <summary>
    ''' Reads never create or store a list here, despite the getter returning a list object.
    ''' </summary>
    Public Shared Property General_Type_plafond_SansCreation As List(Of C_General_Type_Plafond)
        Get
            If General_Type_plafond Is Nothing Then
                Return New List(Of C_General_Type_Plafond)
            Else
                Return General_Type_plafond
            End If
        End Get
        Set(value As List(Of C_General_Type_Plafond))
            General_Type_plafond = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Plafond
    Sub New()
    End Sub
    ''' <summary>
    ''' Plain value holder; refPieces and Nom can be reassigned later through their public setters.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region "general_type_plinthes"
Friend Class Liste_General_Type_Plinthes
    ''' <summary>
    ''' Copies every source entry into plinthe records. The assignment is skipped entirely when the
    ''' source is Nothing.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_plinthes()
        Dim _Liste_General_Type_Plinthes_Filtre As New List(Of C_General_Type_Plinthes)

        If Types_PieceTous IsNot Nothing Then

            For Each item In Types_PieceTous
                _Liste_General_Type_Plinthes_Filtre.Add(New C_General_Type_Plinthes(item.ReferencePiece, item.NomType))

            Next
            General_Type_Plinthes = _Liste_General_Type_Plinthes_Filtre

        End If


    End Sub

    Public Shared Property General_Type_Plinthes As List(Of C_General_Type_Plinthes)

    ''' <summary>
    ''' Gives an empty list while General_Type_Plinthes is Nothing, otherwise the shared list
    ''' itself.
    ''' </summary>
    Public Shared Property General_Type_Plinthes_SansCreation As List(Of C_General_Type_Plinthes)
        Get
            If General_Type_Plinthes Is Nothing Then
                Return New List(Of C_General_Type_Plinthes)
            Else
                Return General_Type_Plinthes
            End If
        End Get
        Set(value As List(Of C_General_Type_Plinthes))
            General_Type_Plinthes = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Plinthes
    Sub New()
    End Sub
    ''' <summary>
    ''' Stores the reference and name unchanged.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region

#Region "GENERAL_TYPE_MUR"
Friend Class Liste_General_Type_Mur
    ''' <summary>
    ''' Wall builder that follows the same order: create the local list, fill it from every entry,
    ''' then publish it.
    ''' </summary>
    Shared Sub Creer_Liste_General_Type_Mur()
        Dim _Liste_General_Mur_Filtre As New List(Of C_General_Type_Mur)

        If Types_PieceTous IsNot Nothing Then

            For Each item In Types_PieceTous
                _Liste_General_Mur_Filtre.Add(New C_General_Type_Mur(item.ReferencePiece, item.NomType))
            Next
            General_Type_Mur = _Liste_General_Mur_Filtre

        End If

    End Sub

    Public Shared Property General_Type_Mur As List(Of C_General_Type_Mur)

    ''' <summary>
    ''' Setting Nothing here resets General_Type_Mur, after which reads fall back to a fresh empty
    ''' list.
    ''' </summary>
    Public Shared Property General_Type_Mur_SansCreation As List(Of C_General_Type_Mur)
        Get
            If General_Type_Mur Is Nothing Then
                Return New List(Of C_General_Type_Mur)
            Else
                Return General_Type_Mur
            End If
        End Get
        Set(value As List(Of C_General_Type_Mur))
            General_Type_Mur = value
        End Set
    End Property
End Class
Friend Class C_General_Type_Mur
    Sub New()
    End Sub
    ''' <summary>
    ''' Duplicate references from the source become duplicate records; nothing removes them.
    ''' </summary>
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
    Public Property refPieces As String
    Public Property Nom As String
End Class
#End Region
End Namespace
