' Keeps the C_EP_Sondages records, each a reference and a name, in one static list for the whole
' program. EP_Sondages returns that list and creates it empty when it does not exist yet;
' EP_Sondages_SansCreation returns the field as it is.
Namespace Virtualisation


    Friend Class Liste_EP_Sondages

#Region "Allocation de la Collection EP_Sondages"

        Private Shared _EP_Sondages As List(Of C_EP_Sondages)
        Public Shared Sub Creer_EP_Sondages()
            EP_Sondages = New List(Of C_EP_Sondages)
        End Sub

        Public Shared Property EP_Sondages() As List(Of C_EP_Sondages)
            Get
                ' Only this check triggers creation; the field stays Nothing until the first read
                ' or an explicit assignment.
                If _EP_Sondages Is Nothing Then
                    Try
                        Creer_EP_Sondages()
                    Catch ex As Exception

                    End Try
                End If
                Return _EP_Sondages
            End Get
            Set(ByVal value As List(Of C_EP_Sondages))
                _EP_Sondages = value
            End Set
        End Property

        ''' <summary>
        ''' Setting a list here also changes what EP_Sondages returns, since both properties share
        ''' the field.
        ''' </summary>
        Public Shared Property EP_Sondages_SansCreation() As List(Of C_EP_Sondages)
            Get
                Return _EP_Sondages
            End Get
            Set(ByVal value As List(Of C_EP_Sondages))
                _EP_Sondages = value
            End Set
        End Property

#End Region


    End Class

#Region "Définitions des Eléments EP_Sondages"

    Friend Class C_EP_Sondages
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
