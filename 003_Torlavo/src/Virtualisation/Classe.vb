' Plain data holders that pair a reference key with a display name, with one class adding a colour
' and one a postcode with its town and state. Each class has an empty constructor, and most also
' have one that fills the properties in argument order. Instances are kept in the shared lists of
' the Liste_ classes.
Namespace Virtualisation
Class C_Etat_Lieux_volume_annexe
    Public Property ref_parties As String
    Public Property NomParties As String
    Sub New()
    End Sub

    ''' <summary>
    ''' Arguments are assigned by position: the first goes to ref_parties and the second to
    ''' NomParties. Both are String, so swapping them at a call site compiles and silently mixes key
    ''' and name.
    ''' </summary>
    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties
    End Sub
End Class

Class C_GAZ_distrib


    Public Property ref_parties As String
    Public Property NomParties As String
    Sub New()
    End Sub

    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties

    End Sub
End Class

''' <summary>
''' This class uses RefLieux and NomParticules as its key and name, not the ref_parties/NomParties
''' pair that most sibling classes use.
''' </summary>
Class C_General_Acces_clefs

    Public Property RefLieux As String
    Public Property NomParticules As String

    Sub New()
    End Sub

    Sub New(ByVal __RefLieux As String, ByVal __NomParticules As String)
        RefLieux = __RefLieux
        NomParticules = __NomParticules
    End Sub

End Class

Class C_General_Conclusions
    Public Property ref_parties As String
    Public Property NomParties As String
    Sub New()
    End Sub

    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties
    End Sub
End Class

''' <summary>
''' The key is RefLieux, as in C_General_Acces_clefs, but the name property here is
''' NomTypeHabitation.
''' </summary>
Class C_General_annee_construction
    Public Property RefLieux As String
    Public Property NomTypeHabitation As String
    Sub New()
    End Sub

    Sub New(ByVal __RefLieux As String, ByVal __NomTypeHabitation As String)
        RefLieux = __RefLieux
        NomTypeHabitation = __NomTypeHabitation
    End Sub
End Class
Class C_General_Bouton_Acces_rapide
    Public Property ref_parties As String
    Public Property NomParties As String
    Public Property couleur As String

    Sub New()
    End Sub

    ''' <summary>
    ''' The third argument sets couleur. It is stored as a plain string and its format is not
    ''' checked here.
    ''' </summary>
    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String, ByVal __couleur As String)
        ref_parties = __ref_parties
        NomParties = __NomParties
        couleur = __couleur
    End Sub
End Class

''' <summary>
''' This is the only Public class in the file. id, CP, Ville and State are all strings, so a
''' postcode such as "01000" keeps its leading zero.
''' </summary>
Public Class C_General_CP
    Public Property id As String
    Public Property CP As String
    Public Property Ville As String
    Public Property State As String

    Sub New()

    End Sub

    Sub New(ByVal __id As String, ByVal __CP As String, ByVal __ville As String)

    End Sub
    Sub New(ByVal __id As String, ByVal __CP As String, ByVal __ville As String, ByVal __State As String)

    End Sub
End Class

Class C_General_Croquis_Menu
    Public Property ref_parties As String
    Public Property NomParties As String


    Sub New()
    End Sub

    Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
        ref_parties = __ref_parties
        NomParties = __NomParties
    End Sub
End Class

''' <summary>
''' This class uses refPieces and Nom as its key and name pair.
''' </summary>
Class C_Gaz_commentaires_choix


    Public Property refPieces As String
    Public Property Nom As String

    Sub New()

    End Sub
    Sub New(ByVal __refPieces As String, ByVal __Nom As String)

    End Sub
End Class

End Namespace
