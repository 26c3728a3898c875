' Pairs a reference with a name in C_CREP_Hauteur and keeps all such items in one shared list
' owned by Liste_CREP_Hauteur. Two shared properties reach the same field: CREP_Hauteur guarantees
' a list, creating it empty when needed, and CREP_Hauteur_SansCreation does not.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_CREP_Hauteur
        Public Property ref_parties As String
        Public Property NomParties As String

        Public Sub New()

        End Sub

        Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)

            ref_parties = __ref_parties
            NomParties = __NomParties

        End Sub

    End Class

    Friend Class Liste_CREP_Hauteur
        Private Shared _CREP_Hauteur As List(Of C_CREP_Hauteur)

        Public Sub New()

        End Sub

        Public Shared Sub Creer_CREP_Hauteur()

            _CREP_Hauteur = New List(Of C_CREP_Hauteur)

        End Sub

        Public Shared Property CREP_Hauteur As List(Of C_CREP_Hauteur)
            Get
                If _CREP_Hauteur Is Nothing Then
                    Creer_CREP_Hauteur()
                End If
                Return _CREP_Hauteur
            End Get
            Set(ByVal value As List(Of C_CREP_Hauteur))
                _CREP_Hauteur = value
            End Set
        End Property

        ''' <summary>
        ''' Returns Nothing until a list has been created or assigned, which lets a caller test
        ''' whether the list exists without creating it.
        ''' </summary>
        Public Shared Property CREP_Hauteur_SansCreation As List(Of C_CREP_Hauteur)
            Get
                Return _CREP_Hauteur
            End Get
            Set(ByVal value As List(Of C_CREP_Hauteur))
                _CREP_Hauteur = value
            End Set
        End Property

    End Class


End Namespace
