' Six record classes describe items by the strings ref_parties and NomParties.
' C_Empoussierement_Statique_ObjectifMesureLibelle adds NomLettres and NomCategories, and
' C_Empoussierement_Operateur_Respiratoire adds Parametre. Five of the records, all but
' C_Empoussierement_Statique_Materiaux, are paired with a Liste_ class. Each Liste_ class has a
' Creer_Liste_ sub, a private Shared list field and two Shared properties of that list type, one
' plain and one suffixed _SansCreation. Because these members are Shared, each list is a single
' copy per process that every caller sees.
Imports System.IO.File
Imports GemBox.Spreadsheet

Namespace Virtualisation
Class C_Empoussierement_Statique_Emplacement
    Public Property ref_parties As String
    Public Property NomParties As String

End Class
Class Liste_Empoussierement_Statique_Emplacement

    Public Shared Sub Creer_Liste_Empoussierement_Statique_Emplacement()


    End Sub
    ''' <summary>
    ''' This Shared field is Nothing until it is assigned, and it holds one list for the whole
    ''' process.
    ''' </summary>
    Private Shared _Empoussierement_Statique_Emplacement As List(Of C_Empoussierement_Statique_Emplacement)
    Public Shared Property Empoussierement_Statique_Emplacement As List(Of C_Empoussierement_Statique_Emplacement)
        Get


        End Get
        Set(ByVal value As List(Of C_Empoussierement_Statique_Emplacement))
        End Set
    End Property

    ''' <summary>
    ''' This property has the same list type and Shared scope as
    ''' Empoussierement_Statique_Emplacement, so a caller can use either one wherever a list of
    ''' these items is expected.
    ''' </summary>
    Public Shared Property Empoussierement_Statique_Emplacement_SansCreation As List(Of C_Empoussierement_Statique_Emplacement)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Statique_Emplacement))

        End Set
    End Property
End Class

''' <summary>
''' This record carries four strings and is the only one here with NomLettres and NomCategories.
''' </summary>
Class C_Empoussierement_Statique_ObjectifMesureLibelle
    Public Property ref_parties As String
    Public Property NomLettres As String
    Public Property NomCategories As String
    Public Property NomParties As String
End Class
Class Liste_Empoussierement_Statique_ObjectifMesureLibelle

    Public Shared Sub Creer_Liste_Empoussierement_Statique_ObjectifMesureLibelle()


    End Sub
    Private Shared _Empoussierement_Statique_ObjectifMesureLibelle As List(Of C_Empoussierement_Statique_ObjectifMesureLibelle)
    Public Shared Property Empoussierement_Statique_ObjectifMesureLibelle As List(Of C_Empoussierement_Statique_ObjectifMesureLibelle)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Statique_ObjectifMesureLibelle))

        End Set
    End Property
    Public Shared Property Empoussierement_Statique_ObjectifMesureLibelle_SansCreation As List(Of C_Empoussierement_Statique_ObjectifMesureLibelle)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Statique_ObjectifMesureLibelle))

        End Set
    End Property
End Class

''' <summary>
''' This is the only record in this file that carries a Parametre string besides ref_parties and
''' NomParties.
''' </summary>
Class C_Empoussierement_Operateur_Respiratoire
    Public Property ref_parties As String
    Public Property NomParties As String
    Public Property Parametre As String

End Class
Class Liste_Empoussierement_Operateur_Respiratoire
    Public Shared Sub Creer_Liste_Empoussierement_Operateur_Respiratoire()

    End Sub
    ''' <summary>
    ''' Like the other list fields, this one is Nothing until it is assigned and holds one list per
    ''' process.
    ''' </summary>
    Private Shared _Empoussierement_Operateur_Respiratoire As List(Of C_Empoussierement_Operateur_Respiratoire)


    Public Shared Property Empoussierement_Operateur_Respiratoire As List(Of C_Empoussierement_Operateur_Respiratoire)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_Respiratoire))

        End Set
    End Property
    ''' <summary>
    ''' This property uses the same list type as Empoussierement_Operateur_Respiratoire, so each
    ''' element also carries Parametre.
    ''' </summary>
    Public Shared Property Empoussierement_Operateur_Respiratoire_SansCreation As List(Of C_Empoussierement_Operateur_Respiratoire)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_Respiratoire))

        End Set
    End Property
End Class

Class C_Empoussierement_Operateur_Vestimentaire
    Public Property ref_parties As String
    Public Property NomParties As String

End Class
Class Liste_Empoussierement_Operateur_Vestimentaire
    Public Shared Sub Creer_Liste_Empoussierement_Operateur_Vestimentaire()

    End Sub
    Private Shared _Empoussierement_Operateur_Vestimentaire As List(Of C_Empoussierement_Operateur_Vestimentaire)


    Public Shared Property Empoussierement_Operateur_Vestimentaire As List(Of C_Empoussierement_Operateur_Vestimentaire)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_Vestimentaire))

        End Set
    End Property
    Public Shared Property Empoussierement_Operateur_Vestimentaire_SansCreation As List(Of C_Empoussierement_Operateur_Vestimentaire)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Operateur_Vestimentaire))

        End Set
    End Property
End Class

''' <summary>
''' This record has the same two-string shape as C_Empoussierement_Statique_Emplacement and
''' C_Empoussierement_Operateur_Vestimentaire but is a distinct type, so lists of the three records
''' cannot be mixed.
''' </summary>
Class C_Empoussierement_Statique_EtatConservation
    Public Property ref_parties As String
    Public Property NomParties As String
End Class
Class Liste_Empoussierement_Statique_EtatConservation
    Public Shared Sub Creer_Liste_Empoussierement_Statique_EtatConservation()

    End Sub
    Private Shared _Empoussierement_Statique_EtatConservation As List(Of C_Empoussierement_Statique_EtatConservation)
    Public Shared Property Empoussierement_Statique_EtatConservation As List(Of C_Empoussierement_Statique_EtatConservation)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Statique_EtatConservation))

        End Set
    End Property
    Public Shared Property Empoussierement_Statique_EtatConservation_SansCreation As List(Of C_Empoussierement_Statique_EtatConservation)
        Get

        End Get
        Set(ByVal value As List(Of C_Empoussierement_Statique_EtatConservation))

        End Set
    End Property
End Class

''' <summary>
''' This is a two-string record like C_Empoussierement_Statique_EtatConservation, and no list class
''' here uses it as its element type.
''' </summary>
Class C_Empoussierement_Statique_Materiaux
    Public Property ref_parties As String
    Public Property NomParties As String
End Class
End Namespace
