' Stores one ref_parties and NomParties pair, the element type of the shared list kept by
' Liste_Contr_Elec_App_Marque. Its properties are plain read/write with no validation.
Namespace Virtualisation
    Friend Class C_Contr_Elec_App_Marque
        Private _ref_parties As String
        Private _NomParties As String

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Arguments are assigned in order, ref_parties first and then NomParties. The empty
        ''' constructor leaves both fields Nothing until the properties set them.
        ''' </summary>
        Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
            _ref_parties = __ref_parties
            _NomParties = __NomParties
        End Sub
        Public Property ref_parties() As String
            Get
                Return _ref_parties
            End Get
            Set(ByVal value As String)
                _ref_parties = value
            End Set
        End Property
        Public Property NomParties() As String
            Get
                Return _NomParties
            End Get
            Set(ByVal value As String)
                _NomParties = value
            End Set
        End Property
    End Class
End Namespace
