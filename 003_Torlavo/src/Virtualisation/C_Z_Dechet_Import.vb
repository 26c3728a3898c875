' Carries one imported row as text: id, component key, location, description, state, result, plus
' filtre and traite values, and a sorting key kept in a backing field.
Namespace Virtualisation

    Friend Class C_Z_Dechet_Import

        ''' <summary>
        ''' Backing field for id_classement_champs; the parameterless constructor leaves it Nothing.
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
        Public Sub New(_C_Z_Dechet_Import As C_Z_Dechet_Import)
        End Sub
        ''' <summary>
        ''' id is a separate string from id_classement_champs and ClefComposant; nothing here links
        ''' them.
        ''' </summary>
        Public Property id As String

        Public Property ClefComposant As String

        Public Property Localisation As String

        Public Property Description As String

        Public Property Etat As String

        Public Property Resultat As String

        ''' <summary>
        ''' filtre and traite are plain strings with no default or check, so they start as Nothing.
        ''' </summary>
        Public Property filtre As String

        Public Property traite As String

    End Class
End Namespace
