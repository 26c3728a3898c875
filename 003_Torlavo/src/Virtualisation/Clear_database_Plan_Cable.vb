' Holds fixed catalogues of door, floor and roof part choices, each stored as a shared list of
' reference and name pairs, plus a plain record for a customer or supplier. For each catalogue,
' the item class carries one pair and the list class owns one shared list. The list class's Creer_
' method fills that list with hard-coded entries, and its main property calls that method on the
' first read. The _SansCreation property reads and writes the same shared field without building
' it, so it returns Nothing until the main property or the Creer_ method has run once.
Namespace Virtualisation
Class C_General_Type_Portes
    ''' <summary>
    ''' refPieces is a String, yet the catalogue code passes integer literals, which Visual Basic
    ''' converts implicitly, so 150 is stored as the text "150".
    ''' </summary>
    Public Property refPieces As String
    Public Property Nom As String

    ''' <summary>
    ''' The parameterless constructor leaves both properties Nothing so that callers can fill them
    ''' afterwards.
    ''' </summary>
    Sub New()

    End Sub
    Sub New(ByVal __refPieces As String, ByVal __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
End Class
Class Liste_General_Type_Portes
    Private Shared _General_Type_Portes As List(Of C_General_Type_Portes)
    Public Shared Sub Creer_Liste_General_Type_Portes()
        ' Each call replaces the shared list with a fresh two-entry list, which discards any
        ' entries added to it or any list assigned through the setters.
        _General_Type_Portes = New List(Of C_General_Type_Portes)
        With _General_Type_Portes
            .Add(New C_General_Type_Portes(150, "PORTE BLANCHE 402 mm / 402 mm"))
            .Add(New C_General_Type_Portes(151, "PORTE NOIRE 402 mm / 402 mm"))
        End With
    End Sub
    Public Shared Property General_Type_Portes As List(Of C_General_Type_Portes)
        Get
            ' The first read builds the list, and later reads return that same instance, so a
            ' change any caller makes to it is visible to all other callers.
            If IsNothing(_General_Type_Portes) Then
                Creer_Liste_General_Type_Portes()
            End If
            Return _General_Type_Portes
        End Get
        Set(value As List(Of C_General_Type_Portes))
            ' Assigning Nothing here makes the next read of the getter rebuild the default
            ' entries.
            _General_Type_Portes = value
        End Set
    End Property
    ''' <summary>
    ''' Contient la liste.
    ''' Attention si la liste n'a pas été créée, alors elle retourna "nothing".
    ''' </summary>
    Public Shared Property General_Type_Portes_SansCreation As List(Of C_General_Type_Portes)
        Get
            Return _General_Type_Portes
        End Get
        Set(value As List(Of C_General_Type_Portes))
            _General_Type_Portes = value
        End Set
    End Property
End Class
Class C_General_Type_Sol
    Public Property refPieces As String
    Public Property Nom As String

    Sub New()

    End Sub
    Sub New(ByVal __refPieces As String, ByVal __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
End Class
Class Liste_General_Type_Sol
    Private Shared _General_Type_Sol As List(Of C_General_Type_Sol)
    Public Shared Sub Creer_Liste_General_Type_Sol()
        ' This follows the door catalogue's pattern with two floor entries, 152 and 153, whose
        ' names end with a trailing space that is kept in Nom.
        _General_Type_Sol = New List(Of C_General_Type_Sol)
        With _General_Type_Sol
            .Add(New C_General_Type_Sol(152, "SOL CLAIR "))
            .Add(New C_General_Type_Sol(153, "SOL SOMBRE "))
        End With
    End Sub
    Public Shared Property General_Type_Sol As List(Of C_General_Type_Sol)
        Get
            If IsNothing(_General_Type_Sol) Then
                Creer_Liste_General_Type_Sol()
            End If
            Return _General_Type_Sol
        End Get
        Set(value As List(Of C_General_Type_Sol))
            _General_Type_Sol = value
        End Set
    End Property
    ''' <summary>
    ''' Contient la liste.
    ''' Attention si la liste n'a pas été créée, alors elle retourna "nothing".
    ''' </summary>
    Public Shared Property General_Type_Sol_SansCreation As List(Of C_General_Type_Sol)
        Get
            Return _General_Type_Sol
        End Get
        Set(value As List(Of C_General_Type_Sol))
            _General_Type_Sol = value
        End Set
    End Property
End Class
Class C_General_Type_toitures
    Public Property refPieces As String
    Public Property Nom As String

    Sub New()

    End Sub
    Sub New(ByVal __refPieces As String, ByVal __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
End Class
Class Liste_General_Type_toitures
    Private Shared _General_Type_Toiture As List(Of C_General_Type_toitures)
    Public Shared Sub Creer_Liste_General_Type_Toitures()
        ' Fills fifteen roof entries numbered 154 to 168, and any earlier list, including caller
        ' edits, is replaced.
        _General_Type_Toiture = New List(Of C_General_Type_toitures)
        With _General_Type_Toiture
            .Add(New C_General_Type_toitures(154, "Relevage de 630 BLANC"))
            .Add(New C_General_Type_toitures(155, "Relevage de 1030 BLANC"))
            .Add(New C_General_Type_toitures(156, "Relevage de 1730 BLANC"))
            ' From this entry on, every name ends with a trailing space that stays in Nom, so an
            ' exact comparison with trimmed text will not match.
            .Add(New C_General_Type_toitures(157, "Relevage de 1280 BLANC "))
            .Add(New C_General_Type_toitures(158, "Relevage de 1830 BLANC "))
            .Add(New C_General_Type_toitures(159, "Pavillon assemblé Blanc "))
            .Add(New C_General_Type_toitures(160, "Relevage de 2430 BLANC "))
            .Add(New C_General_Type_toitures(161, "Relevage de 630 GRIS "))
            .Add(New C_General_Type_toitures(162, "Relevage de 1030 GRIS "))
            .Add(New C_General_Type_toitures(163, "Relevage de 1730 GRIS "))
            .Add(New C_General_Type_toitures(164, "Relevage de 1280 GRIS "))
            .Add(New C_General_Type_toitures(165, "Relevage de 1830 GRIS "))
            .Add(New C_General_Type_toitures(166, "Pavillon assemblé GRIS "))
            .Add(New C_General_Type_toitures(167, "Relevage de 2430 GRIS "))
            .Add(New C_General_Type_toitures(168, "Pavillon assemblé RIS "))
        End With
    End Sub
    Public Shared Property General_Type_Toitures As List(Of C_General_Type_toitures)
        Get
            ' The roof list is built lazily in the same way as the door and floor lists, so the
            ' first read pays the cost of building it and later reads share one instance.
            If IsNothing(_General_Type_Toiture) Then
                Creer_Liste_General_Type_Toitures()
            End If
            Return _General_Type_Toiture
        End Get
        Set(value As List(Of C_General_Type_toitures))
            _General_Type_Toiture = value
        End Set
    End Property
    ''' <summary>
    ''' Contient la liste.
    ''' Attention si la liste n'a pas été créée, alors elle retourna "nothing".
    ''' </summary>
    Public Shared Property General_Type_Toitures_SansCreation As List(Of C_General_Type_toitures)
        Get
            Return _General_Type_Toiture
        End Get
        Set(value As List(Of C_General_Type_toitures))
            _General_Type_Toiture = value
        End Set
    End Property
End Class

''' <summary>
''' C'est l'acteur, le client ou le fournisseur. 
''' </summary>
Class C_Z_Acteur
    ''' <summary>
    ''' ID is the only numeric field, and codes such as CP and Code_INSEE are held as String, so a
    ''' value like "01000" keeps its leading zero, which an Integer would drop.
    ''' </summary>
    Public Property ID As Integer
    Public Property Pays As String
    Public Property Code_INSEE As String
    Public Property reference As String
    Public Property type As String
    Public Property nom As String
    Public Property adresse As String
    Public Property CP As String
    Public Property ville As String
    Public Property tel As String
    Public Property fax As String
    Public Property mail As String
    Public Property commentaire As String
End Class

End Namespace
