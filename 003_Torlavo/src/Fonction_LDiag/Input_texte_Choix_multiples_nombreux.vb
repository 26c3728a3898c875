' Modal text-input dialog that shows a message, a text box preset to a default answer, and choice
' buttons whose labels the user can edit or clear with a right click. The constructor collects the
' choice buttons, normalises their labels through Mettre_a_jour_champs, optionally starts a
' countdown on the cancel button and rescales the main controls. Editing a label opens a nested
' instance of this same form and copies its text back unless that inner dialog was cancelled.
' After ShowDialog returns, the caller reads the answer from Txt_FrameResultat, so the form must
' not be disposed before that read.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Window
Imports Torlavo.Fonction_Communes.Fonctions_Langue

Namespace Fonction_LDiag
Friend Class Input_texte_Choix_multiples_nombreux

    ''' <summary>
    ''' Countdown length in seconds. Only values above zero start the timer, and Timer1_Tick checks
    ''' it again on each tick.
    ''' </summary>
    Private timout_fenetre As Integer
    ''' <summary>
    ''' Holds the array reference passed to the constructor, or Nothing when the caller gave none.
    ''' It is Friend so callers can read it back.
    ''' </summary>
    Friend _liste_choix_possibles_ref() As String
    ''' <summary>
    ''' Choice buttons found at construction. Mettre_a_jour_champs only walks this list, so a button
    ''' added later is never relabelled.
    ''' </summary>
    Private _liste_btn As List(Of VIBlend.WinForms.Controls.vButton)
    Private MenuPrive_Editer_Texte_Bouton As ContextMenuStrip


    ''' <summary>
    ''' _message_par_dafaut fills the text box. _timout_fenetre is in seconds.
    ''' </summary>
    Public Sub New(_Message_a_montrer As String, Titre As String, Optional _message_par_dafaut As String = "", Optional _liste_choix_possibles() As String = Nothing, Optional _timout_fenetre As Integer = -1, Optional _valeur_en_cas_d_annulation As String = "idem_message_defaut", Optional NP_selectionner_le_texte As Boolean = False)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.MinimumSize = New Size(318 * resolution_optimale_largeur / 1280, 216 * resolution_optimale_hauteur / 1024)

        Me.Text = Titre
        Me.Lbl_FrameResultat.Text = _Message_a_montrer
        Me.Txt_FrameResultat.Text = _message_par_dafaut


        timout_fenetre = _timout_fenetre
        Me._liste_choix_possibles_ref = _liste_choix_possibles
        Me._liste_btn = New List(Of VIBlend.WinForms.Controls.vButton)


        'Menu contextuel pour modifier les textes des boutons
        Me.MenuPrive_Editer_Texte_Bouton = New ContextMenuStrip


        'Menu local actif quels que soient  les élements selectionnés
        Dim myMenuItem1 = New System.Windows.Forms.ToolStripMenuItem(Traduction_Entrez_un_text)
        ' Each item's Name is its translated caption. MenuPrive_Editer_Texte_Bouton_Click compares
        ' ClickedItem.Name against the same translation functions, so the names match only while
        ' the software language is unchanged.
        myMenuItem1.Name = Traduction_Entrez_un_text()
        AddHandler myMenuItem1.CheckStateChanged, AddressOf MenuPrive_Editer_Texte_Bouton_Click
        Me.MenuPrive_Editer_Texte_Bouton.Items.Add(myMenuItem1)

        Dim myMenuItem2 = New System.Windows.Forms.ToolStripMenuItem(Traduction_Editer_Texte_Bouton)
        myMenuItem2.Name = Traduction_Editer_Texte_Bouton()
        AddHandler myMenuItem2.CheckStateChanged, AddressOf MenuPrive_Editer_Texte_Bouton_Click
        Me.MenuPrive_Editer_Texte_Bouton.Items.Add(myMenuItem2)

        Dim myMenuItem3 = New System.Windows.Forms.ToolStripMenuItem(Traduction_Supprimer_Texte_Bouton)
        myMenuItem3.Name = Traduction_Supprimer_Texte_Bouton()
        AddHandler myMenuItem3.CheckStateChanged, AddressOf MenuPrive_Editer_Texte_Bouton_Click
        Me.MenuPrive_Editer_Texte_Bouton.Items.Add(myMenuItem3)


        Me.MenuPrive_Editer_Texte_Bouton.Name = "Menu_btn Choix communs"


        'Faire une boucle pour ajouter la fonction editer clické pour les bouton 

        For Each Bouton_courant In Me.Controls


            ' Only direct children of the form are scanned, so a choice button inside a panel or
            ' group box is not collected. TypeName returns the bare class name, which is why the
            ' match is on "vButton".
            Select Case TypeName(Bouton_courant)

                Case "vButton"


                    ' Besides the type, the name must begin with BoutonChoix. Only those buttons
                    ' become editable choices and get the right-click handler.
                    If CStr(CType(Bouton_courant, VIBlend.WinForms.Controls.vButton).Name).StartsWith("BoutonChoix") Then
                        Me._liste_btn.Add(CType(Bouton_courant, VIBlend.WinForms.Controls.vButton))
                        AddHandler CType(Bouton_courant, VIBlend.WinForms.Controls.vButton).MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
                    End If

                Case Else

            End Select

        Next

        '1)Gestion de la timeout de la fenêtre===========================================================================================
        If timout_fenetre > 0 Then
            ' One tick per second while the count goes down from the timeout, so a timeout of 5
            ' gives five ticks. Zero or the default -1 means no countdown at all.
            Me.Timer1.Interval = 1000
            Dim textedecompte As String = Lbl_FrameResultat.Text
            Lbl_FrameResultat.Text = textedecompte
            Timer1.Start()
        End If
        '=================================================================================================================================


        Mettre_a_jour_champs()


        ' Focus plus a full selection let the first keystroke replace the default text. Otherwise
        ' the caret goes to the start with nothing selected.
        If NP_selectionner_le_texte Then
            Me.Txt_FrameResultat.Visible = True
            Me.Txt_FrameResultat.Focus()
            Me.Txt_FrameResultat.SelectionStart = 0
            Me.Txt_FrameResultat.SelectionLength = Me.Txt_FrameResultat.Text.Length
        Else
            Me.Txt_FrameResultat.SelectionStart = 0
        End If

        ' Each control uses the same 1280x1024 ratio as the minimum size. With
        ' resolution_optimale_largeur at 1600, a button at Left 200, Width 80 moves to Left 250,
        ' Width 100.
        Me.Btn_Valider.Location = New Point((Me.Btn_Valider.Left * resolution_optimale_largeur / 1280), Me.Btn_Valider.Top * resolution_optimale_hauteur / 1024)
        Me.Btn_Valider.Size = New Size(Me.Btn_Valider.Width * resolution_optimale_largeur / 1280, Me.Btn_Valider.Height * resolution_optimale_hauteur / 1024)

        Me.Btn_Annuler.Location = New Point((Me.Btn_Annuler.Left * resolution_optimale_largeur / 1280), Me.Btn_Annuler.Top * resolution_optimale_hauteur / 1024)
        Me.Btn_Annuler.Size = New Size(Me.Btn_Annuler.Width * resolution_optimale_largeur / 1280, Me.Btn_Annuler.Height * resolution_optimale_hauteur / 1024)

        Me.Lbl_FrameResultat.Location = New Point((Me.Lbl_FrameResultat.Left * resolution_optimale_largeur / 1280), Me.Lbl_FrameResultat.Top * resolution_optimale_hauteur / 1024)
        Me.Lbl_FrameResultat.Size = New Size(Me.Lbl_FrameResultat.Width * resolution_optimale_largeur / 1280, Me.Lbl_FrameResultat.Height * resolution_optimale_hauteur / 1024)

    End Sub

    Public Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)


        ' Only Francais sets captions. Anglais and any other value leave the designer texts as
        ' they are.
        Select Case _Langue

            Case Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Anglais

            Case Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel.Francais

                Me.Btn_Annuler.Text = "Annuler"
                Me.Btn_Valider.Text = "Valider"
                Me.Btn_Effacer.Text = "Effacer"


        End Select

    End Sub

    Private Sub Input_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing


    End Sub

    Private Sub VButton1_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub Editer_Texte_Bouton_MouseDown(sender As Object, e As MouseEventArgs)

        'Controle pour le clic droit
        If e.Button = MouseButtons.Right Then

            ' A right click opens the edit dialog straight away. Other buttons are ignored here.
            Editer_Texte_Bouton(CType(sender, VIBlend.WinForms.Controls.vButton))

        End If


    End Sub


    ''' <summary>
    ''' SourceControl is the control the menu was opened on. The first item copies that control's
    ''' label into the text box, while the other two edit or clear the label.
    ''' </summary>
    Private Sub MenuPrive_Editer_Texte_Bouton_Click(sender As Object, e As ToolStripItemClickedEventArgs)

        If e.ClickedItem.Name = Traduction_Entrez_un_text() Then
            Me.Txt_FrameResultat.Text = MenuPrive_Editer_Texte_Bouton.SourceControl.Text
        ElseIf e.ClickedItem.Name = Traduction_Editer_Texte_Bouton() Then
            Editer_Texte_Bouton(Me.MenuPrive_Editer_Texte_Bouton.SourceControl)
        ElseIf e.ClickedItem.Name = Traduction_Supprimer_Texte_Bouton() Then
            Supprimer_Texte_Bouton(Me.MenuPrive_Editer_Texte_Bouton.SourceControl)
        End If


    End Sub


    Friend Sub Editer_Texte_Bouton(ByRef _button As VIBlend.WinForms.Controls.vButton)

        ''Affichage message
        Dim Nouveau_texte As New Input_texte_Choix_multiples_nombreux(Me.Traduction_Editer_Texte_Bouton & " :", "", _button.Text)


        ' The nested instance of this form has an empty title, no timeout and the button's current
        ' label as its default text. Any result other than Cancel, including OK from Enter or
        ' Valider, copies the inner text back. Closing a modal dialog with the window's close box
        ' returns Cancel.
        Dim Resultat = Nouveau_texte.ShowDialog(Me)

        ''Récup résultat
        If Not Resultat = System.Windows.Forms.DialogResult.Cancel Then

            _button.Text = Nouveau_texte.Txt_FrameResultat.Text

        End If

        ' The dialog is disposed only after its text has been read.
        Nouveau_texte.Dispose()


        ' If the user kept the hard-space prefix, the new text stays as typed. If they removed it,
        ' the text is translated and prefixed again.
        Mettre_a_jour_champs()

    End Sub

    Friend Sub Supprimer_Texte_Bouton(ByRef _button As VIBlend.WinForms.Controls.vButton)

        ' The emptied button stays in the list and keeps an empty label.
        _button.Text = ""

        Mettre_a_jour_champs()

    End Sub

    Private Sub Mettre_a_jour_champs()



        ' The prefix also marks a label as already translated. "Oui" becomes the prefix plus its
        ' translation on the first pass, and is left unchanged on every later pass.
        For Each _bouton_courant In Me._liste_btn

            ' Runs after every edit or removal. Each non-empty label not yet prefixed is passed
            ' through translation and gets the hard-space prefix in front.
            If _bouton_courant.Text <> "" AndAlso Not _bouton_courant.Text.StartsWith(Torlavo.Fonction_Communes.C_Prefixes.Prefixe_Str_hard_space, StringComparison.Ordinal) Then
                _bouton_courant.Text = Torlavo.Fonction_Communes.C_Prefixes.Prefixe_Str_hard_space & VIBlend_Utilities.Traduction(_bouton_courant.Text, Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Logiciel_utilisee)
            End If

        Next


    End Sub

    ''' <summary>
    ''' Both the menu item's Name and the click comparison call this at run time, in the current
    ''' software language.
    ''' </summary>
    Friend Function Traduction_Supprimer_Texte_Bouton() As String

        Dim Traduction_Texte As String

        Traduction_Texte = "Supprimer le texte du bouton"
        Traduction_Texte = VIBlend_Utilities.Traduction(Traduction_Texte, Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Logiciel_utilisee)

        Traduction_Supprimer_Texte_Bouton = Traduction_Texte

    End Function

    ''' <summary>
    ''' Caption and identifier of the edit menu item, translated in the same way.
    ''' </summary>
    Friend Function Traduction_Editer_Texte_Bouton() As String

        Dim Traduction_Texte As String

        Traduction_Texte = "Editer le texte du bouton"
        Traduction_Texte = VIBlend_Utilities.Traduction(Traduction_Texte, Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Logiciel_utilisee)

        Traduction_Editer_Texte_Bouton = Traduction_Texte

    End Function

    ''' <summary>
    ''' Caption and identifier of the menu item that copies a button's label into the text box.
    ''' </summary>
    Friend Function Traduction_Entrez_un_text() As String

        Dim Traduction_Texte As String

        Traduction_Texte = "Entrez un texte"
        Traduction_Texte = VIBlend_Utilities.Traduction(Traduction_Texte, Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Logiciel_utilisee)

        Traduction_Entrez_un_text = Traduction_Texte

    End Function

    Private Sub Btn_Effacer_Click(sender As Object, e As EventArgs) Handles Btn_Effacer.Click
        Me.Txt_FrameResultat.Text = ""
        ' Focus returns to the box so the user can type at once.
        Me.Txt_FrameResultat.Focus()
    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click

        Valider_Click()

    End Sub

    Private Sub Valider_Click()
        ' ShowDialog then returns OK, and the caller reads Txt_FrameResultat.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Txt_FrameResultat_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt_FrameResultat.KeyDown

        ' SuppressKeyPress stops the Enter keystroke from reaching the text box. Validation then
        ' closes the dialog with OK.
        If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = 1 : Btn_Valider_Click(Me.Btn_Valider, Nothing)

    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        ' This also runs through PerformClick when the countdown ends, so a timed-out dialog
        ' returns Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Txt_FrameResultat_Click(sender As Object, e As EventArgs) Handles Txt_FrameResultat.Click

    End Sub

    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick


        If timout_fenetre > 0 Then
            ' The overload gets the cancel button, whose label shows the time left.
            Timer1_Tick(Me.Btn_Annuler)
        End If

    End Sub

    Private Sub Timer1_Tick(ByRef _sender As VIBlend.WinForms.Controls.vButton)

        ' Static locals keep their values across ticks for this form instance. compteur takes
        ' timout_fenetre on the first call only.
        Static compteur As Integer = timout_fenetre
        Static texte As String

        ' Both passes stop the timer and rebuild the same label. Only pass 1 decrements, so each
        ' tick takes one second off.
        For i = 1 To 2

            'Desactivation du timer
            Timer1.Stop()


            If i = 1 Then compteur = compteur - 1


            ' On the first call the button's own label is captured as the base text. Later calls
            ' cut everything from the last " - " onward before adding the new countdown suffix.
            If texte IsNot Nothing Then '(pour éviter la 1ère boucle
                ' With a timeout of 3 and the label Annuler, tick 1 gives "Annuler - 00:00:02".
                ' Tick 2 cuts back to "Annuler" and then gives "Annuler - 00:00:01".
                texte = texte.Substring(0, texte.LastIndexOf(" - "))
                _sender.Text = texte
            Else
                texte = _sender.Text
            End If


            ' The hh:mm:ss format drops whole days. For example, 3700 seconds shows 01:01:40.
            texte = texte & " - " & TimeSpan.FromSeconds(compteur).ToString("hh\:mm\:ss")

            _sender.Text = texte

            If compteur <= 0 Then

                ' At zero the cancel button is clicked, which sets Cancel and closes the form.
                ' Exit For skips the timer restart, so no further ticks run.
                _sender.PerformClick()

                Exit For

            End If

            'Réactivation du timer
            Timer1.Start()

        Next


    End Sub


End Class
End Namespace
