' A dialog form that asks the user for a text value, optionally paired with a second value kept in
' proportion to the first. The constructor fills the prompt, title, default text, timeout and the
' value to give back on cancel. Load then starts the timer if a timeout was given. The buttons and
' the Enter key only set DialogResult; FormClosing then resets the pairing controls and, unless
' the result is OK, puts the cancel value into TextBox1. While the ratio checkbox is visible, the
' two TextChanged handlers recompute each other, sharing a flag so that neither feeds back into
' the other.
Imports GemBox.Spreadsheet
Imports Torlavo.Fonction_Communes


Namespace Fonction_LDiag
Friend Class Input_texte_size
    Dim timout_fenetre As Integer
    Dim valeur_en_cas_d_annulation As String
    ''' <summary>
    ''' Reference sizes for the ratio formulas in the TextChanged handlers, e.g. 200 and 100.
    ''' </summary>
    Dim TextBox1_original As Integer
    Dim TextBox2_original As Integer
    ''' <summary>
    ''' Set while one handler writes into the other box, so that the second TextChanged exits early
    ''' instead of recalculating back.
    ''' </summary>
    Dim _modif_en_cours As Boolean

    Public Sub New(_Message_a_montrer As String, Titre As String, Optional _message_par_dafaut As String = "", Optional _timout_fenetre As Integer = -1, Optional _valeur_en_cas_d_annulation As String = "idem_message_defaut", Optional NP_selectionner_le_texte As Boolean = False)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Try
            Label1.Text = _Message_a_montrer
            Me.Text = Titre
            Dim _NbLig As Integer = 1
            TextBox1.Multiline = True
            TextBox2.Multiline = True
            TextBox1.Text = _message_par_dafaut

            ' With the flag set, both boxes start fully selected; otherwise the caret goes to the
            ' end of TextBox1 and that box gets the focus.
            If NP_selectionner_le_texte = True Then
                TextBox1.SelectAll()
                TextBox2.SelectAll()
            Else
                TextBox1.SelectionStart = TextBox1.Text.Length
                TextBox1.Select()
            End If
            Me.timout_fenetre = _timout_fenetre
            ' The sentinel value means that cancelling returns the default text.
            If _valeur_en_cas_d_annulation = "idem_message_defaut" Then
                Me.valeur_en_cas_d_annulation = _message_par_dafaut
            Else
                Me.valeur_en_cas_d_annulation = _valeur_en_cas_d_annulation
            End If


        Catch ex As System.Runtime.InteropServices.COMException
            MsgBox("Problème OLE : " & ex.ToString)
        Catch ex As Exception
        Finally
        End Try
    End Sub
    Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Me.Timer1.Enabled = False
        ' Errors while resetting the controls are ignored so that the cancel restore below still
        ' runs.
        On Error Resume Next
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        RadioButton1.Visible = False
        RadioButton2.Visible = False
        ChkConserver_ratio.Visible = False
        Label2.Visible = False
        TextBox2.Visible = False
        On Error GoTo 0
        ' Any close other than OK, including Cancel or the window's close box, undoes the last
        ' edit and leaves the cancel value in TextBox1.
        If Me.DialogResult <> DialogResult.OK Then
            Me.TextBox1.Undo()
            Me.TextBox2.Undo()
            Me.TextBox1.Text = Me.valeur_en_cas_d_annulation
        End If
    End Sub
    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Me.DialogResult = DialogResult.OK
    End Sub
    Private Sub Valider_Click()

        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter in TextBox1 validates the dialog just like the OK button.
        If e.KeyCode = Keys.Return Then
            Me.Valider_Click()
        End If

    End Sub
    Private Sub cmdBtn_fn_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs)
        cmdBtn_Click(Sender, eventArgs)
    End Sub
    Public Sub cmdBtn_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs)
        ' For using the arguments in your calculations
        Dim btn As Button = CType(Sender, Button)
        ' Transforme l'objet comme étant un bouton ...
        ' qu'il faut rendre visible pour avoir le focus !
        btn.Visible = True
        ' Et on lui donne le focus
        btn.Focus()
        Me.Timer1_Tick(btn)
    End Sub

    Private Sub TextBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseDown
        ' A "<défaut>" placeholder is cleared on the first click so the user types into an empty
        ' box.
        If Me.TextBox1.Text.Trim = "<défaut>" Then
            Me.TextBox1.Text = ""
        End If
    End Sub
    Private Sub TextBox2_MouseDown(sender As Object, e As MouseEventArgs) Handles TextBox2.MouseDown
        If Me.TextBox2.Text.Trim = "<défaut>" Then
            Me.TextBox2.Text = ""
        End If
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

        ' Assigning the trimmed text raises TextChanged again only when trimming changed it.
        Me.TextBox1.Text = Me.TextBox1.Text.Trim()


        If Me._modif_en_cours = True Then
            Exit Sub
        End If
        If Me.ChkConserver_ratio.Visible = True Then
            Dim _valeur As Double
            ' Non-numeric input leaves TextBox2 untouched.
            If Not Double.TryParse(Me.TextBox1.Text, _valeur) Then
                Exit Sub
            End If
            Me._modif_en_cours = True

            ' RadioButton1 scales directly: with originals 200 and 100, typing 300 gives
            ' round(100*300/200) = 150.
            If Me.RadioButton1.Checked = True Then

                Me.TextBox2.Text = Math.Round(Me.TextBox2_original * CInt(Me.TextBox1.Text) / (Me.TextBox1_original))
            Else


                ' Otherwise the relation is inverse: typing 300 gives round(100*200/300) = 67.
                Me.TextBox2.Text = Math.Round(Me.TextBox2_original * Me.TextBox1_original / CInt(Me.TextBox1.Text))

            End If
            Me._modif_en_cours = False
        End If

    End Sub
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        Me.TextBox2.Text = Me.TextBox2.Text.Trim()


        If Me._modif_en_cours = True Then
            Exit Sub
        End If
        If Me.ChkConserver_ratio.Visible = True Then
            Dim _valeur As Double
            If Not Double.TryParse(Me.TextBox2.Text, _valeur) Then
                Exit Sub
            End If
            Me._modif_en_cours = True
            If Me.RadioButton1.Checked = True Then

                ' Mirror of TextBox1's handler: with originals 200 and 100, typing 50 in TextBox2
                ' gives round(200*50/100) = 100.
                Me.TextBox1.Text = Math.Round(Me.TextBox1_original * CInt(Me.TextBox2.Text) / (Me.TextBox2_original))
            Else


                Me.TextBox1.Text = Math.Round(Me.TextBox1_original * Me.TextBox2_original / CInt(Me.TextBox2.Text))

            End If

            Me._modif_en_cours = False
        End If

    End Sub

    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The default timeout of -1, or any value up to 0, leaves the timer off; otherwise the
        ' value is the interval in milliseconds.
        If Me.timout_fenetre > 0 Then
            Me.Timer1.Interval = Me.timout_fenetre
            Me.Timer1.Enabled = True

        End If

    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub
    ''' <summary>
    ''' Overload taking a Button, called from cmdBtn_Click after the button has been made visible
    ''' and given the focus.
    ''' </summary>
    Private Sub Timer1_Tick(ByRef _sender As Button)

    End Sub


End Class

End Namespace
