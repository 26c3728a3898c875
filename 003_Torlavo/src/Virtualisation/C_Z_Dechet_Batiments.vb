' Data holder for one building's text fields (name, type, year, surface, activity, description)
' plus a sorting key in a backing field; it has no logic of its own.
Namespace Virtualisation

    Friend Class C_Z_Dechet_Batiments
        ''' <summary>
        ''' Backing field for id_classement_champs; it stays Nothing until the property is set.
        ''' </summary>
        Private _id_classement_champs As String

        Public Property id_classement_champs As String
            Get
                Return _id_classement_champs
            End Get
            Set(value As String)
                _id_classement_champs = value
            End Set
        End Property
        Public Sub New()

        End Sub
        Public Sub New(_C_Z_Dechet_Zone_Toutes As C_Z_Dechet_Batiments)
        End Sub

        ' Modele de classe 
        Public Property Clef_composant As String

        Public Property Nom As String

        Public Property [Type] As String

        ''' <summary>
        ''' Annee and Surface are strings, so nothing here parses or checks them as numbers.
        ''' </summary>
        Public Property Annee As String

        Public Property Surface As String

        Public Property Activité As String

        Public Property Description As String

    End Class
End Namespace
