' Holds the program-wide list of C_EP_InsectesTER entries, each a reference and a name string. The
' list lives in one shared field. EP_Insectes creates that field lazily on first read, while
' EP_Insectes_SansCreation exposes the same field without ever creating it.
Namespace Virtualisation


    Friend Class Liste_EP_InsectesTER

#Region "Allocation de la Collection EP_Insectes"

        Private Shared _EP_Insectes As List(Of C_EP_InsectesTER)
        Public Shared Sub Creer_EP_Insectes()
            ' Goes through the property setter, so it resets the shared list to empty and drops
            ' any entries already loaded.
            EP_Insectes = New List(Of C_EP_InsectesTER)
        End Sub

        Public Shared Property EP_Insectes() As List(Of C_EP_InsectesTER)
            Get
                If _EP_Insectes Is Nothing Then
                    Try
                        Creer_EP_Insectes()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Insectes
            End Get
            Set(ByVal value As List(Of C_EP_InsectesTER))
                _EP_Insectes = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing before any creation or assignment; both setters write the one field.
        ''' </summary>
        Public Shared Property EP_Insectes_SansCreation() As List(Of C_EP_InsectesTER)
            Get
                Return _EP_Insectes
            End Get
            Set(ByVal value As List(Of C_EP_InsectesTER))
                _EP_Insectes = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Insectes"

    Friend Class C_EP_InsectesTER
        Public Property ref_parties As String
        Public Property NomParties As String

        Sub New()

        End Sub

        Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
            ref_parties = __ref_parties
            NomParties = __NomParties
        End Sub
    End Class

#End Region

End Namespace
