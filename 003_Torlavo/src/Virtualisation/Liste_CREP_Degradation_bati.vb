Imports System.Data.OleDb
Imports System.Windows.Forms.Keys

Namespace Virtualisation
    Friend Class C_CREP_Degradation_Bati
        Public Property ref_parties As String
        Public Property NomParties As String

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Reads the "valeurs par défaut" sheet from row 1 and adds a record to the shared list for
        ''' every reference/name pair on the rows matching __NomParties; this object itself keeps
        ''' only the last pair read.
        ''' </summary>
        Public Sub New(ByVal __NomParties As String)
            Dim Nb_Enreg_Max As Integer
            Dim Ligne_Courante As Integer
            Dim Colonne_Courante As Integer

            'Lire la table des valeurs par défaut 
            Nb_Enreg_Max = Worksheets("valeurs par défaut").UsedRange.Rows.Count
            Ligne_Courante = 1
            Colonne_Courante = 8

            ' Parcourir les lignes pour trouver la table initiale pour les parties composantes selon chaque cas
            While Ligne_Courante <= Nb_Enreg_Max

                ' A 900 in column 2 marks the end of the table, even if used rows follow.
                If Worksheets("valeurs par défaut").Cells(Ligne_Courante, 2).Value = 900 Then
                    Exit While
                End If

                ' ON compare avec la valeur de NomParties
                If Worksheets("valeurs par défaut").Cells(Ligne_Courante, 3).Value = __NomParties Then
                    ' Pairs sit three columns apart from column 8: reference in 8 and name in 9,
                    ' then 11 and 12, then 14 and 15.
                    Colonne_Courante = 8
                    ' Pvoir les points de Navigation de la zone partiecomposante 
                    While Trim(CStr(Worksheets("valeurs par défaut").Cells(Ligne_Courante, Colonne_Courante).Value)) <> ""
                        ' The pair loop stops at the first reference cell that is empty or holds only spaces.
                        Me.ref_parties = Worksheets("valeurs par défaut").Cells(Ligne_Courante, Colonne_Courante).Value
                        Me.NomParties = Worksheets("valeurs par défaut").Cells(Ligne_Courante, Colonne_Courante + 1).Value
                        Colonne_Courante = Colonne_Courante + 3
                        Dim Temporaire1 As New C_CREP_Degradation_Bati With {.ref_parties = Me.ref_parties, .NomParties = Me.NomParties}
                        Liste_CREP_Degradation_Bati.CREP_Degradation_Bati.Add(Temporaire1)
                    End While

                Else

                    ' Rows before the matching ones are skipped; once matching rows have been read,
                    ' the first row whose column 3 does not match ends the whole scan.
                    If Me.ref_parties IsNot Nothing Then
                        Exit While
                    End If

                End If

                Ligne_Courante = Ligne_Courante + 1

            End While
        End Sub
    End Class

    Friend Class Liste_CREP_Degradation_Bati
        Private Shared _CREP_Degradation_Bati As List(Of C_CREP_Degradation_Bati)

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Each call discards the current list, including records added by the constructor above.
        ''' </summary>
        Public Shared Sub Creer_CREP_Degradation_Bati()

            _CREP_Degradation_Bati = New List(Of C_CREP_Degradation_Bati)

        End Sub

        ''' <summary>
        ''' Never returns Nothing; the first read creates the empty list that the reading
        ''' constructor appends to.
        ''' </summary>
        Public Shared Property CREP_Degradation_Bati As List(Of C_CREP_Degradation_Bati)
            Get
                If _CREP_Degradation_Bati Is Nothing Then
                    Creer_CREP_Degradation_Bati()
                End If
                Return _CREP_Degradation_Bati
            End Get
            Set(ByVal value As List(Of C_CREP_Degradation_Bati))
                _CREP_Degradation_Bati = value
            End Set
        End Property

    End Class
End Namespace
