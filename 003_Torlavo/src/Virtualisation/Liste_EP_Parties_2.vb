' Stores C_EP_Parties_2 records, each a reference plus a name, in one static list shared across
' the program. EP_Parties_2 creates that list on first read; EP_Parties_2_SansCreation returns or
' replaces it without creating anything.
Namespace Virtualisation


    Friend Class Liste_EP_Parties_2

#Region "Allocation de la Collection EP_Parties_2"

        Private Shared _EP_Parties_2 As List(Of C_EP_Parties_2)
        Public Shared Sub Creer_EP_Parties_2()
            EP_Parties_2 = New List(Of C_EP_Parties_2)
        End Sub

        ''' <summary>
        ''' An empty list appears on the first read while the field is Nothing. Later reads return
        ''' that same instance, so additions made through it are seen everywhere.
        ''' </summary>
        Public Shared Property EP_Parties_2() As List(Of C_EP_Parties_2)
            Get
                If _EP_Parties_2 Is Nothing Then
                    Try
                        Creer_EP_Parties_2()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Parties_2
            End Get
            Set(ByVal value As List(Of C_EP_Parties_2))
                _EP_Parties_2 = value
            End Set
        End Property

        Public Shared Property EP_Parties_2_SansCreation() As List(Of C_EP_Parties_2)
            Get
                Return _EP_Parties_2
            End Get
            Set(ByVal value As List(Of C_EP_Parties_2))
                _EP_Parties_2 = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Parties_2"

    Friend Class C_EP_Parties_2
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
