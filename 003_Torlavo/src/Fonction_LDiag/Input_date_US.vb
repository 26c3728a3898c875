' Mirrors Input_date with the same fields, constructor parameters, and button, load, closing and
' timer handlers. Its calendar handlers differ: selection changes arrive as
' VIBlend.WinForms.Controls.SelectionEventArgs, and double-click and mouse-click handlers are
' added. This file has no Option Strict or Option Explicit line, so it follows the project-level
' settings rather than the explicit ones in Input_date.
Imports System.IO.File
Imports System.Math

Namespace Fonction_LDiag

Friend Class Input_date_US
    Dim texte_input As String
    Dim timout_fenetre As Integer

    Public Sub New(_Message_a_montrer As String,
                     Titre As String,
                     Optional _message_par_dafaut As String = "",
                     Optional _timout_fenetre As Integer = -1,
                     Optional ByVal _valeur_en_cas_d_annulation As String = "idem_message_defaut",
                     Optional ByVal NP_selectionner_le_texte As Boolean = False)
    End Sub

    Public Sub Traduction(_Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub

    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs)
    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Btn_Valider__Click()
    End Sub

    Private Sub Btn_Supp_Click(sender As Object, e As EventArgs)
    End Sub


    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs)
    End Sub


    Private Sub MonthCalendar1_DoubleClick(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' This is the only member in the document typed against the VIBlend.WinForms.Controls library,
    ''' so compiling this class requires that library to be referenced.
    ''' </summary>
    Private Sub MonthCalendar1_SelectionChanged(sender As Object, e As VIBlend.WinForms.Controls.SelectionEventArgs)
    End Sub


    Private Sub MonthCalendar1_MouseClick(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub MonthCalendar1_MouseUp(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Takes a Button by reference instead of the event signature, so it is reached by a direct
    ''' call rather than through the timer's Tick event.
    ''' </summary>
    Private Sub Timer1_Tick(ByRef _sender As Button)
    End Sub

End Class
End Namespace
