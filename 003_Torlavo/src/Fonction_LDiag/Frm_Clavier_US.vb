' Runs an on-screen keyboard form that builds text in Txt_Clavier and keeps Saisie_En_Cours as a
' parallel string that only grows at its end and only shrinks from its end, wherever the caret is.
' Key buttons append or insert their own caption text. A pending shift uppercases one key press
' and then switches back. A C_OCR connection is opened on Load, reopened on Shown if it is not
' connected (falling back to the loopback address), and closed when the form closes. Every send or
' calculate button just closes the form, so FormClosing is where the connection is released.
Namespace Fonction_LDiag
Friend Class Frm_Clavier_US

    ''' <summary>
    ''' True between a shift press and the next letter key; the letter handler uppercases that one
    ''' key and then clears it.
    ''' </summary>
    Private Attente_Majuscule As Boolean
    ''' <summary>
    ''' Mirror of what was typed, reset to empty on Load, Shown and Effacer; deletions always drop
    ''' characters from its end, not at the caret.
    ''' </summary>
    Private Saisie_En_Cours As String

    ''' <summary>
    ''' Connection object shared by Load, Shown and FormClosing; Shown replaces it rather than
    ''' reusing it whenever it is missing or disconnected.
    ''' </summary>
    Dim MC As C_OCR

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Traduction(_Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub

    ''' <summary>
    ''' Exceptions are swallowed, so closing still goes ahead if MC is Nothing or the close call
    ''' throws.
    ''' </summary>
    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Ferme la connexion avant de fermer la fenetre
        Try
            MC.CloseConnexion()
        Catch
        End Try
    End Sub


    Private Sub Frm_Clavier_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Saisie_En_Cours = ""

        MC = New C_OCR(IP_tablette_court_distance.ToString, Port_tablette_court_distance.ToString)

    End Sub

    Private Sub Frm_Clavier_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Load has already created MC, so this only replaces it when that first attempt reports
        ' State_connexion_tablette False.
        If IsNothing(MC) OrElse MC.State_connexion_tablette = False Then
            MC = New C_OCR(IP_tablette_court_distance.ToString, Port_tablette_court_distance.ToString)
        End If
        Saisie_En_Cours = ""


        ' If the tablet address still failed, fall back to port 4321 on the local machine; nothing
        ' checks the result afterwards, so MC may still be disconnected.
        If IsNothing(MC) OrElse MC.State_connexion_tablette = False Then MC = New C_OCR("127.0.0.1", "4321")


    End Sub

    Private Sub Btn_Effacer_Click(sender As Object, e As EventArgs) Handles Btn_Effacer.Click
        Txt_Clavier.Clear()
        Saisie_En_Cours = ""

    End Sub

    Private Sub Btn_Envoyer_Click(sender As Object, e As EventArgs) Handles Btn_Envoyer.Click
        Btn_calculer_envoyer_Click(sender, e)
    End Sub

    Private Sub Txt_Clavier_Click(sender As Object, e As EventArgs)
    End Sub


    ''' <summary>
    ''' The caption of the clicked button is the character typed, read through late binding on
    ''' sender.text; the percent button goes to Clavier_Calcul_Click so it is inserted at the caret
    ''' instead of appended.
    ''' </summary>
    Private Sub Clavier_Lettres_Click(sender As Object, e As EventArgs) Handles Btn_Q.Click, Btn_W.Click, Btn_E.Click, Btn_R.Click, Btn_T.Click, Btn_Z.Click, Btn_U.Click, Btn_I.Click, Btn_O.Click, Btn_P.Click, Btn_A.Click, Btn_S.Click, Btn_D.Click, Btn_F.Click, Btn_G.Click, Btn_H.Click, Btn_J.Click, Btn_K.Click, Btn_L.Click, Btn_M.Click, Btn_Exclamation.Click, Btn_Circonflexe.Click, BtnMulti.Click, Btn_Y.Click, Btn_X.Click, Btn_C.Click, Btn_V.Click, Btn_B.Click, Btn_N.Click, Btn_Virgule.Click, Btn_Point.Click, Btn_Point_Virgule.Click, Btn_Deux_Points.Click, Btn_Interrog.Click, Btn_Pour_cent.Click, Btn_A_Grave.Click, Btn_Underscore.Click, Btn_Parenthese_Ouvrante.Click, Btn_Et_Comm.Click, Btn_C_Cedille.Click, Btn_E_Grave.Click, Btn_Trai_Union.Click, Btn_degre.Click, Btn_Parenthese_Fermante.Click, Btn_E_aigu.Click, Btn_apostrophe.Click
        If ReferenceEquals(sender, Btn_Pour_cent) = False Then
            If Attente_Majuscule = False Then
                Txt_Clavier.Text = Txt_Clavier.Text & sender.text
                Saisie_En_Cours = Saisie_En_Cours & sender.text
            Else
                Txt_Clavier.Text = Txt_Clavier.Text & sender.text.ToUpper
                Saisie_En_Cours = Saisie_En_Cours & sender.text.ToUpper
                ' Btn_Maj__Click sees Attente_Majuscule True, so it flips it back to False and
                ' recases the captions; the assignment below repeats that.
                Btn_Maj__Click()
                Attente_Majuscule = False
            End If
        Else
            Clavier_Calcul_Click(sender, e)
        End If
    End Sub


    Private Sub Btn_correction_Click(sender As Object, e As EventArgs) Handles Btn_correction.Click
        Dim MyCaret As Integer
        ' For example, a start of 5 with a length of 2 gives MyCaret 5.
        If Txt_Clavier.SelectionStart > Txt_Clavier.SelectionLength Then
            MyCaret = Txt_Clavier.SelectionStart
        Else : MyCaret = Txt_Clavier.SelectionStart
        End If
        ' The text does not change inside this loop. With the caret at the end, Saisie_En_Cours
        ' loses one character; with the caret earlier, it is emptied, e.g. 4 characters of text
        ' with the caret at 2 clears it entirely.
        Do
            If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1)
        Loop Until Txt_Clavier.Text.Count <= MyCaret OrElse Saisie_En_Cours.Count = 0
        ' Only the selected run is cut; with no selection Remove(MyCaret, 0) leaves the text as it
        ' was.
        Txt_Clavier.Text = Txt_Clavier.Text.Remove(MyCaret, Txt_Clavier.SelectionLength)

        Txt_Clavier.SelectionLength = 0
        Txt_Clavier.SelectionStart = MyCaret

    End Sub

    Private Sub Btn_Maj_Click(sender As Object, e As EventArgs) Handles Btn_Maj.Click
        Btn_Maj__Click()
    End Sub

    ''' <summary>
    ''' Turning the pending shift on passes False to Maj_Min, which lowercases the captions; turning
    ''' it off passes True, which uppercases them.
    ''' </summary>
    Private Sub Btn_Maj__Click()
        If Attente_Majuscule = True Then
            Attente_Majuscule = False
            Maj_Min(Me, True)
        Else
            Attente_Majuscule = True
            Maj_Min(Me, False)
        End If
        SetVIBlendTheme(Me)
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first, rewriting each child's Text after its own children; the
    ''' starting control's own Text is not changed.
    ''' </summary>
    Private Sub Maj_Min(Ctrl_Depart As Control, min As Boolean)
        Dim _Ctrl As Control
        ' A ComboBox returns at once without being walked, but the caller's loop still recases its
        ' Text.
        If TypeOf Ctrl_Depart Is ComboBox Then Exit Sub
        For Each _Ctrl In Ctrl_Depart.Controls
            ' Meeting a TextBox ends the walk of that container, so siblings listed after it keep
            ' their case.
            If TypeOf _Ctrl Is TextBox Then Exit Sub
            Maj_Min(_Ctrl, min)
            If min = False Then
                _Ctrl.Text = LCase(_Ctrl.Text)
            Else
                _Ctrl.Text = StrConv(_Ctrl.Text, VbStrConv.Uppercase)
            End If
        Next
    End Sub

    Private Sub Clavier_Calcul_Click(Sender As Object, eventArgs As EventArgs)
        'Insère un caractère à la position marquée par le curseur du textbox
        'Déplace le curseur de 1 vers la droite
        If Txt_Clavier.SelectionLength = 0 Then
            If Txt_Clavier.SelectionStart < Txt_Clavier.Text.Count Then
                Txt_Clavier.Text = Txt_Clavier.Text.Insert(Txt_Clavier.SelectionStart, Sender.text)
                Saisie_En_Cours = Saisie_En_Cours & Sender.text
            Else
                Txt_Clavier.Text = Txt_Clavier.Text & Sender.text
                Saisie_En_Cours = Saisie_En_Cours & Sender.text
            End If
        Else
            If Txt_Clavier.SelectionStart < Txt_Clavier.Text.Count Then
                Txt_Clavier.Text = Txt_Clavier.Text.Remove(Txt_Clavier.SelectionStart, Txt_Clavier.SelectionLength)
                Txt_Clavier.Text = Txt_Clavier.Text.Insert(Txt_Clavier.SelectionStart, Sender.text)
            Else
                Txt_Clavier.Text = Txt_Clavier.Text & Sender.text
            End If
        End If
        Txt_Clavier.SelectionLength = 0
        ' Reads SelectionStart after Text was reassigned, then steps one to the right.
        Txt_Clavier.SelectionStart = Txt_Clavier.SelectionStart + 1
    End Sub

    Private Sub Clavier_Btn_CalEff_Click(Sender As Object, eventArgs As EventArgs)
        ' Efface un caractère à la position marquée par le curseur du textbox
        Dim MyCaret As Integer
        If Txt_Clavier.SelectionLength = 0 Then
            ' A caret strictly inside the text removes the character before it; a caret at 0 or at
            ' the end removes the last character instead.
            If Txt_Clavier.SelectionStart < Txt_Clavier.Text.Count AndAlso Txt_Clavier.SelectionStart > 0 Then
                Txt_Clavier.Text = Txt_Clavier.Text.Remove(Txt_Clavier.SelectionStart - 1, 1)
                If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1)
            Else
                If Txt_Clavier.Text.Count > 0 Then Txt_Clavier.Text = Txt_Clavier.Text.Remove(Txt_Clavier.Text.Count - 1, 1)
                If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1, 1)
            End If
        Else
            ' Start 5 with length 2 gives MyCaret 3, so Remove below takes characters 3 and 4;
            ' when start is not above length, MyCaret is the start itself.
            If Txt_Clavier.SelectionStart > Txt_Clavier.SelectionLength Then
                MyCaret = Txt_Clavier.SelectionStart - Txt_Clavier.SelectionLength
            Else : MyCaret = Txt_Clavier.SelectionStart
            End If
            Do
                If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1)
            Loop Until Txt_Clavier.Text.Count <= MyCaret OrElse Saisie_En_Cours.Count = 0
            Txt_Clavier.Text = Txt_Clavier.Text.Remove(MyCaret, Txt_Clavier.SelectionLength)
        End If
        Txt_Clavier.SelectionLength = 0
        Txt_Clavier.SelectionStart = Txt_Clavier.SelectionStart - 1
    End Sub

    Private Sub _Btn_CalSupp_Click(sender As Object, e As EventArgs)
        ' Efface un caractère à la position marquée par le curseur du textbox
        Dim MyCaret As Integer
        If Txt_Clavier.SelectionLength = 0 Then
            ' Forward delete: a caret strictly inside removes the character at the caret; at 0 or
            ' at the end, the last character goes.
            If Txt_Clavier.SelectionStart < Txt_Clavier.Text.Count AndAlso Txt_Clavier.SelectionStart > 0 Then
                Txt_Clavier.Text = Txt_Clavier.Text.Remove(Txt_Clavier.SelectionStart, 1)
                If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1)
            Else
                If Txt_Clavier.Text.Count > 0 Then Txt_Clavier.Text = Txt_Clavier.Text.Remove(Txt_Clavier.Text.Count - 1, 1)
                If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1, 1)
            End If
        Else
            If Txt_Clavier.SelectionStart > Txt_Clavier.SelectionLength Then
                MyCaret = Txt_Clavier.SelectionStart - Txt_Clavier.SelectionLength
            Else : MyCaret = Txt_Clavier.SelectionStart
            End If
            Do
                If Saisie_En_Cours.Count > 0 Then Saisie_En_Cours = Saisie_En_Cours.Remove(Saisie_En_Cours.Count - 1)
            Loop Until Txt_Clavier.Text.Count <= MyCaret OrElse Saisie_En_Cours.Count = 0
            Txt_Clavier.Text = Txt_Clavier.Text.Remove(MyCaret, Txt_Clavier.SelectionLength)
            ' The selection path puts the caret back at MyCaret and leaves early, skipping the
            ' one-left step used after single-character deletes.
            Txt_Clavier.SelectionLength = 0
            Txt_Clavier.SelectionStart = MyCaret
            Exit Sub
        End If
        Txt_Clavier.SelectionLength = 0
        Txt_Clavier.SelectionStart = Txt_Clavier.SelectionStart - 1
    End Sub


    Private Sub Btn_calculer_Click(sender As Object, e As EventArgs) Handles Btn_calculer.Click
        Btn_calculer_envoyer_Click(sender, e)
    End Sub

    Private Sub Btn_calculer_envoyer_Click(sender As Object, e As EventArgs) Handles Btn_calculer_envoyer.Click
        ' The send and calculate buttons all end here; closing raises FormClosing, which releases
        ' MC.
        Me.Close()
    End Sub
End Class
End Namespace
