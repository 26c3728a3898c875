' Data holder for one document entry: its component key, origin, designation, validity, comment,
' request date and state, all as text, plus a sorting key.
Namespace Virtualisation

    Friend Class C_Z_Dechet_Liste_Documents
        ''' <summary>
        ''' Backing field for id_classement_champs; it stays Nothing until set.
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

        Public Property ClefComposant As String

        Public Property Origine As String

        Public Property Designation As String

        ''' <summary>
        ''' Validite and DemandeLe hold text rather than dates, so they compare by string order.
        ''' </summary>
        Public Property Validite As String

        Public Property Commentaire As String

        Public Property DemandeLe As String

        Public Property EtatDocument As String

    End Class
End Namespace
