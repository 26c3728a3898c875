' Holds the labels tied to one part reference (the letters, category and part names), kept in the
' shared list of Liste_Empoussierement_Operateur_ObjectifMesureLibelle.
Namespace Virtualisation
Friend Class C_Empoussierement_Operateur_ObjectifMesureLibelle

    ''' <summary>
    ''' Only a parameterless constructor exists, so every field starts as Nothing and must be filled
    ''' one at a time through the properties.
    ''' </summary>
    Public Sub New()

    End Sub


    Private _ref_parties As String
    Public Property ref_parties() As String
        Get
            Return _ref_parties
        End Get
        Set(value As String)
            _ref_parties = value
        End Set
    End Property

    Private _NomLettres As String
    Public Property NomLettres() As String
        Get
            Return _NomLettres
        End Get
        Set(value As String)
            _NomLettres = value
        End Set
    End Property

    Private _NomCategories As String
    Public Property NomCategories() As String
        Get
            Return _NomCategories
        End Get
        Set(value As String)
            _NomCategories = value
        End Set
    End Property

    Private _NomParties As String
    Public Property NomParties() As String
        Get
            Return _NomParties
        End Get
        Set(value As String)
            _NomParties = value
        End Set
    End Property


End Class
End Namespace
