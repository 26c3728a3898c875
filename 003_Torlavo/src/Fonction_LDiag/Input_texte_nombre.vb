' Shows a modal-style prompt where the user types or taps a value into TextBox1, with an optional
' countdown that closes the form by itself. Keypad buttons append their Tag to the text, one
' deletes the last character, and "=", Enter or Valider close the form. Each timer tick runs the
' countdown and shows the seconds left on the cancel button. Any edit sets the counter to -1,
' which stops the countdown for good.
Namespace Fonction_LDiag
Friend Class Input_texte_nombre
    Private timout_fenetre As Integer
    Public Sub New(_Message_a_montrer As String, Titre As String, Optional _message_par_dafaut As String = "", Optional _timout_fenetre As Integer = -1, Optional _valeur_en_cas_d_annulation As String = "idem_message_defaut", Optional NP_selectionner_le_texte As Boolean = False)
        MyBase.New()
        InitializeComponent()
        TextBox1.Text = _message_par_dafaut
        ' The default text is set before the timeout is stored, so the TextChanged handler
        ' resetting the counter to -1 cannot cancel the countdown requested here.
        timout_fenetre = _timout_fenetre
        Me.Text = Titre
        Label1.Text = _Message_a_montrer
        If (NP_selectionner_le_texte = True) Then
            TextBox1.SelectAll()
        End If

    End Sub

    Public Sub Traduction(_Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs)

    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        'cliquer sur ANNULER
        Me.Close() 'fermer le panel
    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        'Validation
        Valider_Click()
    End Sub


    Private Sub Valider_Click()
        'Validation
        Me.Close() 'fermer le panel
    End Sub

    ''' <summary>
    ''' Enter validates like the Valider button, closing the form with the current text.
    ''' </summary>
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Valider_Click()
        End If
    End Sub

    Private Sub cmdBtn_fn_Click(Sender As Object, eventArgs As EventArgs)
        Dim leBtn As Button
        leBtn = DirectCast(Sender, Button)
        Me.cmdBtn_Click(leBtn, eventArgs)
    End Sub
    Public Sub cmdBtn_Click(Sender As System.Object, eventArgs As System.EventArgs) Handles _Btn_CalOK.Click, _Btn_CalSupp.Click, _Btn_CalParouv.Click, _Btn_CalParferm.Click, _Btn_CalDiv.Click, _Btn_Cal9.Click, _Btn_Cal8.Click, _Btn_Cal7.Click, _Btn_Cal6.Click, _Btn_Cal5.Click, _Btn_Cal4.Click, _Btn_Cal3.Click, _Btn_Cal2.Click, _Btn_Cal1.Click, _Btn_Cal0.Click, _Btn_CalVirgule.Click, _Btn_CalMult.Click, _Btn_CalPlus.Click, _Btn_CalMoins.Click, _Btn_CalEff.Click

        ' The button's Tag, not its caption, decides the action, so new keypad buttons only need a
        ' Tag and an entry in this Handles list.
        Select Case CStr(CType(Sender, Button).Tag)

            Case "="
                Me.Valider_Click()
            Case "" ' supprimmer
                ' On an empty box the deletion does nothing instead of failing in Remove.
                If (Me.TextBox1.Text.Length > 0) Then
                    Me.TextBox1.Text = Me.TextBox1.Text.Remove(Me.TextBox1.Text.Length - 1, 1)
                End If
            Case Else
                Me.TextBox1.Text = Me.TextBox1.Text & CStr(CType(Sender, Button).Tag)
                timout_fenetre = -1
        End Select

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        timout_fenetre = -1
    End Sub

    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim leBtn As Button
        leBtn = Me.Btn_Annuler
        ' The cancel button is passed so that the countdown is written on its caption.
        Timer1_Tick(leBtn)
    End Sub
    Private Sub Timer1_Tick(ByRef _sender As Button)
        ' With a counter of 3, ticks show "3", "2", "1" before the button's Tag, and the fourth
        ' tick closes the form. A negative counter leaves everything unchanged.
        If (timout_fenetre = 0) Then
            Me.Close()
        ElseIf (timout_fenetre > 0) Then
            _sender.Text = CStr(timout_fenetre) & " " & CStr(_sender.Tag)
            timout_fenetre -= 1
        End If

    End Sub
End Class
End Namespace
