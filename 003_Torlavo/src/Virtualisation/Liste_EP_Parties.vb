' Keeps a single shared list of C_EP_Parties reference and name pairs. Reading EP_Parties creates
' an empty list if the field is still Nothing, so a first read hands back an empty list rather
' than Nothing. EP_Parties_SansCreation bypasses that step.
Namespace Virtualisation


    Friend Class Liste_EP_Parties

#Region "Allocation de la Collection EP_Parties"

        Private Shared _EP_Parties As List(Of C_EP_Parties)
        Public Shared Sub Creer_EP_Parties()
            ' Assigns through EP_Parties, replacing the shared list for all users rather than only
            ' filling a missing one.
            EP_Parties = New List(Of C_EP_Parties)
        End Sub

        Public Shared Property EP_Parties() As List(Of C_EP_Parties)
            Get
                If _EP_Parties Is Nothing Then
                    Try
                        Creer_EP_Parties()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Parties
            End Get
            Set(ByVal value As List(Of C_EP_Parties))
                _EP_Parties = value
            End Set
        End Property

        Public Shared Property EP_Parties_SansCreation() As List(Of C_EP_Parties)
            Get
                Return _EP_Parties
            End Get
            Set(ByVal value As List(Of C_EP_Parties))
                _EP_Parties = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Parties"

    Friend Class C_EP_Parties
        Public Property ref_parties As String
        Public Property NomParties As String
        ''' <summary>
        ''' Leaves both properties Nothing, for filling later by property assignment.
        ''' </summary>
        Sub New()

        End Sub

        Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)
            ref_parties = __ref_parties
            NomParties = __NomParties
        End Sub
    End Class

#End Region

End Namespace
