' Declares the date-entry dialog class in the Fonction_LDiag namespace. Its constructor receives a
' prompt, a title, default text, a timeout, a cancel value and a text-selection flag. Its handlers
' cover form load and closing, the cancel, validate and delete buttons, a month calendar and a
' timer. texte_input and timout_fenetre are per-instance fields that all of these members can
' reach.
Option Explicit On
Option Strict On
Imports System.IO.File
Imports System.Math

Namespace Fonction_LDiag

Friend Class Input_date
    Dim texte_input As String
    Dim timout_fenetre As Integer

    ''' <summary>
    ''' When callers omit them, _timout_fenetre defaults to -1 and _valeur_en_cas_d_annulation
    ''' defaults to the literal marker "idem_message_defaut", the same defaults the Message_Inputbox
    ''' functions use.
    ''' </summary>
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

    ''' <summary>
    ''' Unlike Btn_Valider_Click, this takes no arguments, so code can invoke it directly without
    ''' supplying a sender or event arguments.
    ''' </summary>
    Private Sub Btn_Valider__Click()
    End Sub

    Private Sub Btn_Supp_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub MonthCalendar1_DateSelected(sender As Object, e As DateRangeEventArgs)
    End Sub

    Private Sub MonthCalendar1_MouseUp(sender As Object, e As MouseEventArgs)
    End Sub


    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs)
    End Sub


    Private Sub Timer1_Tick(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' This overload's signature does not match EventHandler, so the timer cannot raise it as a
    ''' Tick handler; it has to be called explicitly with a Button.
    ''' </summary>
    Private Sub Timer1_Tick(ByRef _sender As Button)
    End Sub
    Private Sub MonthCalendar1_DateChanged(sender As Object, e As DateRangeEventArgs)
    End Sub
End Class
End Namespace
