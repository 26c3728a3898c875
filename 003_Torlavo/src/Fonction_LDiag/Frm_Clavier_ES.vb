' On-screen keyboard form that builds a text entry from button captions and hands it to an open
' C_OCR form. Each key appends its caption to Saisie_En_Cours, which is then copied into
' Txt_Clavier, so the field and the displayed text stay in step. The shift button flips the case
' of every one-character button caption and arms a one-shot flag that the next key press consumes.
' The send buttons write the entry, raw or passed through CalculerChap, into the C_OCR form's
' RTB_Metrage and then call Maj_Metrage_Selectionne, which relies on Load having found that form.
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Fonction_LDiag
Friend Class Frm_Clavier_ES

    ''' <summary>
    ''' True after shift is switched on, until the next key press consumes it.
    ''' </summary>
    Dim Attente_Majuscule As Boolean
    ''' <summary>
    ''' The text typed so far; keys append to it and Txt_Clavier is overwritten from it.
    ''' </summary>
    Dim Saisie_En_Cours As String
    Dim MC As C_OCR = Nothing

    '**************************************************************************************************
    'Traduction
    '**************************************************************************************************
    Public Sub Traduction(ByVal _Langue As C_Langue_Logiciel)
    End Sub

    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs)

    End Sub

    Private Sub Frm_Clavier_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Traduction
        Traduction(Langue_de_Travail)
        ' Takes the first open C_OCR form, or Nothing if none is open; the send and calculate
        ' buttons all go through this reference.
        MC = Application.OpenForms.OfType(Of C_OCR)().FirstOrDefault()

        Attente_Majuscule = False

    End Sub

    Private Sub Frm_Clavier_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Starts the entry from whatever text the box already holds, so keys extend it rather than
        ' replace it.
        Saisie_En_Cours = Txt_Clavier.Text

    End Sub

    Private Sub Btn_Effacer_Click(sender As Object, e As EventArgs) Handles Btn_Effacer.Click
        ' The field is updated as well as the box, so the next key appends to the shortened text.
        Saisie_En_Cours = Ctr.RemoveBack()
        Txt_Clavier.Text = Saisie_En_Cours
    End Sub


    Private Sub Btn_Envoyer_Click(sender As Object, e As EventArgs) Handles Btn_Envoyer.Click
        ' Text set on RTB_Metrage first, because Maj_Metrage_Selectionne is called after it.
        MC.RTB_Metrage.Text = Txt_Clavier.Text
        MC.Maj_Metrage_Selectionne()

    End Sub

    Private Sub Txt_Clavier_Click(sender As Object, e As EventArgs)
        Saisie_En_Cours = ""
        Saisie_En_Cours = Txt_Clavier.Text
    End Sub

    Private Sub Clavier_Lettres_Click(sender As Object, e As EventArgs) Handles Btn_correction.Click, Btn_Egal.Click, Btn_C.Click, Btn_V.Click, Btn_B.Click, Btn_A_Grave.Click, Btn_A.Click, Btn_M.Click, Btn_Y.Click, Btn_X.Click, Btn_Virgule.Click, Btn_U_grave.Click, Btn_U.Click, Btn_Trai_Union.Click, Btn_T.Click, Btn_S.Click, Btn_R.Click, Btn_Q.Click, Btn_Pour_cent.Click, Btn_P.Click, Btn_Point_Virgule.Click, Btn_Point.Click, Btn_Parenthese_Ouvrante.Click, Btn_Parenthese_Fermante.Click, Btn_O.Click, Btn_N.Click, Btn_Exclamation.Click, Btn_E_aigu.Click, Btn_E_Grave.Click, Btn_E.Click, Btn_Deux_Points.Click, Btn_degre.Click, Btn_D.Click, Btn_Circonflexe.Click, Btn_C_Cedille.Click, Btn_G.Click, Btn_K.Click, Btn_I.Click, Btn_H.Click, Btn_apostrophe.Click, Btn_Z.Click, Btn_W.Click, Btn_Underscore.Click, Btn_Interrog.Click, Btn_L.Click, Btn_J.Click, _Btn_Cal9.Click, _Btn_Cal8.Click, _Btn_Cal7.Click, _Btn_Cal6.Click, _Btn_Cal5.Click, _Btn_Cal4.Click, _Btn_Cal3.Click, _Btn_Cal2.Click, _Btn_Cal1.Click, _Btn_Cal0.Click, BtnMulti.Click, BtnEspace.Click
        ' One-shot shift: after a single capital, Maj is clicked if still checked and the flag is
        ' cleared, before the character is added.
        If Attente_Majuscule Then
            If Maj.Checked Then
                Maj.PerformClick()
            End If

            Attente_Majuscule = False
        End If
        ' The caption is read at click time, so it already carries the case set by Maj_Min, e.g.
        ' "a" becomes "A" while shift is on.
        Saisie_En_Cours = Saisie_En_Cours & CType(sender, Button).Text
        Txt_Clavier.Text = Saisie_En_Cours
    End Sub
    Private Sub Btn_correction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Saisie_En_Cours = Saisie_En_Cours & Btn_correction.Text
        Txt_Clavier.Text = Saisie_En_Cours
    End Sub

    Private Sub Btn_Maj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Maj.Click

        Btn_Maj__Click()

    End Sub

    Private Sub Btn_Maj__Click()

        ' Unchecking restores lowercase captions; checking sets uppercase and arms the one-shot
        ' flag.
        If Maj.Checked Then
            Maj.Checked = False
            Maj_Min(Me, True)
        Else
            Maj.Checked = True
            Maj_Min(Me, False)
            Attente_Majuscule = True
        End If
    End Sub
    ''' <summary>
    ''' Walks the control tree recursively from Ctrl_Depart; only buttons whose caption is one
    ''' character change case, so a caption such as "Esp" is left as is.
    ''' </summary>
    Private Sub Maj_Min(ByVal Ctrl_Depart As Control, ByVal min As Boolean)
        Dim ctrl As Control
        Dim S As String

        For Each ctrl In Ctrl_Depart.Controls
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is Button Then
                    S = ctrl.Text
                    If S.Length = 1 Then
                        If min Then
                            ctrl.Text = S.ToLower
                        Else
                            ctrl.Text = S.ToUpper
                        End If
                    End If
                Else
                    ' Only non-button containers are descended into; children of a button are not
                    ' visited.
                    If ctrl.Controls.Count > 0 Then
                        Maj_Min(ctrl, min)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The digit keys and BtnMulti are also listed in Clavier_Lettres_Click, so both handlers run
    ''' for them.
    ''' </summary>
    Private Sub Clavier_Calcul_Click(ByVal Sender As Object, ByVal eventArgs As EventArgs) Handles BtnMulti.Click, _Btn_Cal9.Click, _Btn_Cal8.Click, _Btn_Cal7.Click, _Btn_Cal6.Click, _Btn_Cal5.Click, _Btn_Cal4.Click, _Btn_Cal3.Click, _Btn_Cal2.Click, _Btn_Cal1.Click, _Btn_Cal0.Click

        Txt_Clavier.Select(Txt_Clavier.SelectionStart, Txt_Clavier.SelectionStart)
        Dim previousPos = Txt_Clavier.SelectionStart
        Saisie_En_Cours = Txt_Clavier.Text
        Txt_Clavier.Text = Saisie_En_Cours
        ' Reassigning Text resets the caret, so it is put back two characters after where it was.
        Txt_Clavier.SelectionStart = previousPos + 2

    End Sub

    Private Sub Clavier_Btn_CalEff_Click(ByVal Sender As Object, ByVal eventArgs As EventArgs) Handles _Btn_CalEff.Click
        ' Selects up to three characters from the caret before the text is rewritten, then the
        ' caret is placed three past its old position.
        Txt_Clavier.Select(Txt_Clavier.SelectionStart, 3)
        Dim previousPos = Txt_Clavier.SelectionStart
        Saisie_En_Cours = Txt_Clavier.Text
        Txt_Clavier.Text = Saisie_En_Cours
        Txt_Clavier.SelectionStart = previousPos + 3
    End Sub


    Private Sub _Btn_CalSupp_Click(sender As Object, e As EventArgs) Handles _Btn_CalSupp.Click
        Txt_Clavier.Text = Saisie_En_Cours
        Txt_Clavier.ReadOnly = False
    End Sub

    Private Sub Btn_calculer_Click(sender As Object, e As EventArgs) Handles Btn_calculer.Click
        ' The result stays in the box for further editing; nothing is sent to the C_OCR form.
        Txt_Clavier.Text = MC.CalculerChap(Txt_Clavier.Text)
    End Sub


    Private Sub Btn_calculer_envoyer_Click(sender As Object, e As EventArgs) Handles Btn_calculer_envoyer.Click
        ' Computes and sends in one step, leaving Txt_Clavier unchanged.
        MC.RTB_Metrage.Text = MC.CalculerChap(Txt_Clavier.Text)
        MC.Maj_Metrage_Selectionne()

    End Sub
End Class
End Namespace
