' Stores reference and name pairs as C_CREP_Degradation_nature in one list shared by the whole
' program through Liste_CREP_Degradation_nature. Items are built with the two-argument
' constructor, or with the parameterless one and the property setters, then added to the list that
' the shared property returns.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_CREP_Degradation_nature
        Public Property ref_parties As String
        Public Property NomParties As String


        Public Sub New()

        End Sub

        Public Sub New(ByVal element As String)

        End Sub

        Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)

            ref_parties = __ref_parties
            NomParties = __NomParties

        End Sub

    End Class

    Friend Class Liste_CREP_Degradation_nature
        Private Shared _CREP_Degradation_nature As List(Of C_CREP_Degradation_nature)

        Public Sub New()

        End Sub

        Public Shared Sub Creer_CREP_Degradation_nature()

            _CREP_Degradation_nature = New List(Of C_CREP_Degradation_nature)

        End Sub

        Public Shared Property CREP_Degradation_nature As List(Of C_CREP_Degradation_nature)
            Get
                ' A list set to Nothing through the setter is recreated empty on the next read, so
                ' this getter never hands back Nothing.
                If _CREP_Degradation_nature Is Nothing Then
                    Creer_CREP_Degradation_nature()
                End If
                Return _CREP_Degradation_nature
            End Get
            Set(ByVal value As List(Of C_CREP_Degradation_nature))
                _CREP_Degradation_nature = value
            End Set
        End Property

    End Class


End Namespace
