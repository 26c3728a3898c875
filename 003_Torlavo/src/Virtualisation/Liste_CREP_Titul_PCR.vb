' Keeps C_CREP_Titul_PCR reference and name pairs in a single shared list reachable through the
' shared members of Liste_CREP_Titul_PCR; creating an instance of that class does nothing to the
' list.
Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_CREP_Titul_PCR
        Public Property ref_parties As String
        Public Property NomParties As String
        Public Sub New()

        End Sub

        Public Sub New(ByVal __ref_parties As String, ByVal __NomParties As String)

            ref_parties = __ref_parties
            NomParties = __NomParties

        End Sub

    End Class

    Friend Class Liste_CREP_Titul_PCR
        Private Shared _CREP_Titul_PCR As List(Of C_CREP_Titul_PCR)

        Public Sub New()

        End Sub

        Public Shared Sub Creer_CREP_Titul_PCR()

            _CREP_Titul_PCR = New List(Of C_CREP_Titul_PCR)

        End Sub

        Public Shared Property CREP_Titul_PCR As List(Of C_CREP_Titul_PCR)
            Get
                ' The first reader gets a fresh empty list and later readers get that same list
                ' object, so additions made through it are seen everywhere.
                If _CREP_Titul_PCR Is Nothing Then
                    Creer_CREP_Titul_PCR()
                End If
                Return _CREP_Titul_PCR
            End Get
            Set(ByVal value As List(Of C_CREP_Titul_PCR))
                _CREP_Titul_PCR = value
            End Set
        End Property

        Public Shared Property CREP_Titul_PCR_SansCreation As List(Of C_CREP_Titul_PCR)
            Get
                ' Unlike CREP_Titul_PCR, this may return Nothing.
                Return _CREP_Titul_PCR
            End Get
            Set(ByVal value As List(Of C_CREP_Titul_PCR))
                _CREP_Titul_PCR = value
            End Set
        End Property

    End Class


End Namespace
