' Describes a measured part by reference, name and zone reference, and keeps every such item in
' one shared list held by Liste_CREP_Partie_mesurees. Callers add items through
' CREP_Partie_mesurees, which creates the list on first read; assigning either property, or
' calling Creer_CREP_Partie_mesurees, swaps the whole list for every caller at once.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_CREP_Partie_mesurees
        Public Property ref_parties As String
        Public Property NomParties As String
        Public Property ref_zone As String

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The three arguments are stored as given, with no check, so Nothing or empty strings pass
        ''' through unchanged.
        ''' </summary>
        Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String, ByVal __ref_zone As String)

            ref_parties = __ref_parties
            NomParties = __NomParties
            ref_zone = __ref_zone

        End Sub

    End Class

    Friend Class Liste_CREP_Partie_mesurees
        Private Shared _CREP_Partie_mesurees As List(Of C_CREP_Partie_mesurees)

        Public Sub New()

        End Sub

        Public Shared Sub Creer_CREP_Partie_mesurees()

            _CREP_Partie_mesurees = New List(Of C_CREP_Partie_mesurees)

        End Sub

        Public Shared Property CREP_Partie_mesurees As List(Of C_CREP_Partie_mesurees)
            Get
                If _CREP_Partie_mesurees Is Nothing Then
                    Creer_CREP_Partie_mesurees()
                End If
                Return _CREP_Partie_mesurees
            End Get
            Set(ByVal value As List(Of C_CREP_Partie_mesurees))
                _CREP_Partie_mesurees = value
            End Set
        End Property

        Public Shared Property CREP_Partie_mesurees_SansCreation As List(Of C_CREP_Partie_mesurees)
            Get
                Return _CREP_Partie_mesurees
            End Get
            Set(ByVal value As List(Of C_CREP_Partie_mesurees))
                _CREP_Partie_mesurees = value
            End Set
        End Property

    End Class


End Namespace
