' Holds one row of text fields for a list of works, keyed by id_classement_champs, with a shared
' helper that reorders a whole list of these rows by that key.
Namespace Virtualisation

    Friend Class C_Z_CREP_AvtTravaux_liste
        Private _id_classement_champs As String

        Public Property id_classement_champs As String
            Get
                Return _id_classement_champs
            End Get
            Set(value As String)
                _id_classement_champs = value
            End Set
        End Property
        ''' <summary>
        ''' ByRef lets this replace the caller's variable with a new list sorted by text, so "10"
        ''' comes before "9"; Nothing keys sort first, and ties keep their order because OrderBy is
        ''' stable.
        ''' </summary>
        Public Shared Sub Trier_id_classement_champs(ByRef _liste As List(Of C_Z_CREP_AvtTravaux_liste))
            _liste = _liste.OrderBy(Function(a) a.id_classement_champs).ToList()
        End Sub
        Public Sub New()

        End Sub
        Public Sub New(_C_Z_CREP_AvtTravaux_liste As C_Z_CREP_AvtTravaux_liste, changer_clef_compsant As Boolean)

        End Sub
        Public Property CelfComposant As String
        Public Property Localisation As String
        Public Property entrepriseInt As String
        Public Property Nature_travaux As String
    End Class
End Namespace
