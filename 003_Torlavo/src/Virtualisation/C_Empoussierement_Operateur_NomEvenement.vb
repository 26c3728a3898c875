' Models one named-event entry with a parties reference and a parties name, both held as strings;
' each getter returns Nothing and each setter discards its value without touching the private
' fields.
Namespace Virtualisation
Friend Class C_Empoussierement_Operateur_NomEvenement
    Private _ref_parties As String
    Private _NomParties As String

    Public Property ref_parties() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Public Property NomParties() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class
End Namespace
