' Data holder for one zone row: id, building, room, description, justification, plan and component
' key, all as text, plus a sorting key kept in a backing field.
Namespace Virtualisation

    Friend Class C_Z_Dechet_Zone_Toutes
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
        Public Sub New(_C_Z_Dechet_Zone_Toutes As C_Z_Dechet_Zone_Toutes)
        End Sub

        ' Modele de classe 
        Public Property id As String

        ''' <summary>
        ''' Batiment is free text; nothing here ties it to a building record.
        ''' </summary>
        Public Property Batiment As String

        Public Property Piece As String

        Public Property Description As String

        Public Property Justification As String

        Public Property Plan As String

        Public Property ClefComposant As String


    End Class
End Namespace
