' Shows a dialog whose buttons are labelled from a caller-supplied string array, using up to
' thirty buttons and keeping a reference to that array. Every button shares one context menu that
' lets the user edit a label in a TorlavoInputBox placed near the top-right of the user screen, or
' clear it. An accepted edit writes the new text to the button and to the array slot at the same
' index. Mettre_a_jour_champs then copies the array back onto the buttons. Static flags stop the
' menu handler and the refresh from running again while they are already running.
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.Fonctions
Imports VIBlend.Utilities
Imports VIBlend.WinForms.Controls
Namespace Fonction_LDiag
Friend Class Input_Long_texte_Choix_multiples
    ''' <summary>
    ''' Passed to TorlavoInputBox as timout_ms whenever a label is edited; it keeps the constructor
    ''' value, -1 if none is given.
    ''' </summary>
    Private timout_fenetre As Integer

    'Core des modules
    Friend _liste_choix_possibles_ref() As String

    ''' <summary>
    ''' Holds the thirty designer buttons in a fixed order, so a button's position in this list is
    ''' the index of its entry in _liste_choix_possibles_ref. Editer_Texte_Bouton relies on this
    ''' through IndexOf.
    ''' </summary>
    Private _liste_btn As List(Of vButton)

#Region "Constructeur appellé par l'autre program"
    Public Sub New(ByVal _Message_a_montrer As String, ByVal Titre As String, Optional ByVal _message_par_dafaut As String = "", Optional ByVal _liste_choix_possibles() As String = Nothing, Optional ByVal _timout_fenetre As Integer = -1, Optional ByVal _valeur_en_cas_d_annulation As String = "idem_message_defaut", Optional ByVal NP_selectionner_le_texte As Boolean = False)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        Me.timout_fenetre = _timout_fenetre

        ' Only the array reference is kept, so later changes the caller makes to its elements show
        ' up the next time Mettre_a_jour_champs runs. Without a list, an empty one stands in.
        _liste_choix_possibles_ref = If(_liste_choix_possibles, New String() {})

        ' Only thirty buttons exist, so extra choices are dropped: with 45 entries only indexes 0
        ' to 29 are shown, and with 4 entries buttons 5 to 30 keep their designer state.
        Dim max_nb_bt = Math.Min(_liste_choix_possibles_ref.Length, 30)

        ' The order here defines the mapping from button to choice index: VButton1 is entry 0 and
        ' VButton30 is entry 29.
        _liste_btn = New List(Of vButton) From {Me.VButton1, Me.VButton2, Me.VButton3, Me.VButton4, Me.VButton5, Me.VButton6, Me.VButton7, Me.VButton8, Me.VButton9, Me.VButton10, Me.VButton11, Me.VButton12, Me.VButton13, Me.VButton14, Me.VButton15, Me.VButton16, Me.VButton17, Me.VButton18, Me.VButton19, Me.VButton20, Me.VButton21, Me.VButton22, Me.VButton23, Me.VButton24, Me.VButton25, Me.VButton26, Me.VButton27, Me.VButton28, Me.VButton29, Me.VButton30}

        For i = 0 To max_nb_bt - 1
            _liste_btn.Item(i).Visible = True
            ' When no list is passed, max_nb_bt is 0, so the loop body never runs and the Nothing
            ' argument is never indexed.
            _liste_btn.Item(i).Text = _liste_choix_possibles(i)
        Next

        ' A single menu instance serves all thirty buttons. Its SourceControl tells the click
        ' handler which button was right-clicked.
        MenuPrive_Editer_Texte_Bouton = New ContextMenuStrip
        MenuPrive_Editer_Texte_Bouton.Items.Add("Editer texte bouton")
        MenuPrive_Editer_Texte_Bouton.Items.Add("Supprimer texte bouton")

        ' Menu items are told apart by their text in the handler, not by which item object was
        ' clicked.
        AddHandler MenuPrive_Editer_Texte_Bouton.ItemClicked, AddressOf MenuPrive_Editer_Texte_Bouton_Click

        VButton1.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton2.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton3.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton4.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton5.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton6.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton7.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton8.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton9.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton10.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton11.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton12.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton13.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton14.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton15.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)

        VButton16.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton17.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton18.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton19.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton20.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton21.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton22.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton23.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton24.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton25.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton26.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton27.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton28.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton29.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)
        VButton30.AddContextMenuStrip(MenuPrive_Editer_Texte_Bouton)

        ' All thirty buttons send MouseDown to the same handler.
        AddHandler VButton1.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton2.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton3.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton4.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton5.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton6.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton7.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton8.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton9.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton10.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton11.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton12.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton13.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton14.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton15.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton16.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton17.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton18.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton19.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton20.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton21.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton22.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton23.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton24.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton25.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton26.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton27.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton28.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton29.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown
        AddHandler VButton30.MouseDown, AddressOf Editer_Texte_Bouton_MouseDown


    End Sub

    Public Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

        With _Langue

            ' The null-conditional call skips the refresh when the first button has no parent.
            ' Otherwise it redraws the container and all the buttons it holds.
            _liste_btn.Item(0).Parent?.Refresh()

        End With

    End Sub
#End Region

    Private Sub Input_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing




    End Sub

    Private Sub VButton1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Editer_Texte_Bouton_MouseDown(sender As Object, e As MouseEventArgs)

    End Sub
    Private Sub MenuPrive_Editer_Texte_Bouton_Click(sender As Object, e As ToolStripItemClickedEventArgs)

        ' A Static local in an instance method is kept per form instance. The flag makes any click
        ' that arrives while an edit box is still open return at once.
        Static reentrant As Boolean

        If reentrant Then Exit Sub

        Try

            reentrant = True


            Dim source As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)
            Dim source_clik As ToolStripMenuItem = DirectCast(e.ClickedItem, ToolStripMenuItem)
            Dim source_Ctrl As Windows.Forms.Control = source.SourceControl
            ' SourceControl is the control the menu was opened on. Passed as Object, it is
            ' converted to VButton at the ByRef parameter of the methods called below.
            Dim _button = CObj(source_Ctrl)

            ' An item does something only when its text equals the string returned by one of the
            ' Traduction_ functions. Any other text falls through with no action.
            Select Case source_clik.Text

                Case Traduction_Editer_Texte_Bouton()
                    Editer_Texte_Bouton(_button)

                Case Traduction_Supprimer_Texte_Bouton()
                    Supprimer_Texte_Bouton(_button)

            End Select

        Finally
            ' Being in Finally, the flag is cleared even if editing throws, so the menu cannot
            ' stay blocked.
            reentrant = False
        End Try

    End Sub
    Private MenuPrive_Editer_Texte_Bouton As ContextMenuStrip

    '''' <summary>
    ''''  Permet de modifier le texte d'un bouton
    '''' </summary>
    '''' <param name="_Control"></param>
    Friend Sub Editer_Texte_Bouton(ByRef _button As VButton)

        ' The box opens with the button's current text, so confirming without typing keeps the
        ' label unchanged.
        Dim Input As New TorlavoInputBox(_message_a_afficher:=Traduction_Entrez_un_text, Titre:="", _Valeur_par_defaut:=_button.Text, timout_ms:=Me.timout_fenetre)
        Input.Icon = CType(My.Resources.icône_LMC_2018, Icon)
        Input.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow

        'Permet de créer une fenetre modale pour mettre une boite de log
        'en haut a droite de la zone utilisateur
        Dim _ecran_util = Ecran.Utilisateur

        Dim Taille_X As Integer = 500
        Dim Taille_Y As Integer = 120

        ' Places the box 10 pixels in from the right edge and 11 below the top of the user screen
        ' bounds. For example, with Right = 1920 and Top = 0, Loc is (1410, 11).
        Dim Loc As New Point(_ecran_util.bounds.Right - (taille_X + 10), _ecran_util.bounds.Top + 11)
        Dim Taille As Size = New Size(Taille_X, Taille_Y)

        ' The result is read right after this call, consistent with the modal display described
        ' above.
        TorlavoInputBox.Afficher_nouvel_input(Input, Loc, Taille)

        'Change la valeur du button si non annulation
        If Not Input.Annulation Then
            _button.Text = Input.Input.Text
            ' IndexOf gives -1 for a control that is not in the list. The range check also skips
            ' buttons past the end of the array. With 4 choices, editing VButton6 gives idx 5,
            ' which is at least 4, so only the button text changes.
            Dim idx = _liste_btn.IndexOf(_button)
            If idx >= 0 AndAlso idx < _liste_choix_possibles_ref.Length Then _liste_choix_possibles_ref(idx) = Input.Input.Text
        End If

        ' Runs after both an accepted and a cancelled edit. It rewrites the first min(array
        ' length, 30) buttons from the array, so the shown labels match the stored choices.
        Mettre_a_jour_champs()

    End Sub

    Friend Sub Supprimer_Texte_Bouton(ByRef _button As VButton)
        ' Only the button text is cleared. The matching array entry keeps its value, so the next
        ' Mettre_a_jour_champs writes that value back onto the button.
        _button.Text = ""
    End Sub

    ''' <summary>
    ''' Copies the shared choice array onto the buttons, honouring any change made to the array
    ''' since construction, whether by this form or by the caller holding the same reference.
    ''' </summary>
    Private Sub Mettre_a_jour_champs()
        Static reentrant_flag As Boolean

        If reentrant_flag Then Exit Sub

        Try
            reentrant_flag = True

            ' Exit Sub inside Try still runs Finally, so reentrant_flag is reset on this path too.
            If _liste_btn.Count = 0 Then
                Exit Sub
            End If

            ' Uses the same thirty-button cap as the constructor. Buttons beyond the array length
            ' keep whatever text they already have.
            Dim _max_nb_bt = Math.Min(_liste_choix_possibles_ref.Length, 30)


            For i = 0 To _max_nb_bt - 1
                _liste_btn.Item(i).Visible = True
                _liste_btn.Item(i).Text = _liste_choix_possibles_ref(i)
            Next

        Finally
            reentrant_flag = False
        End Try

    End Sub

    Friend Function Traduction_Supprimer_Texte_Bouton() As String

        ' The lookup always uses item 0 with Langue.En, so this string does not vary with the
        ' language passed to Traduction.
        Return Torlavo.Fonction_Communes.C_Langues_Logiciel.MyLangue.Create.Item(0, C_Langues_Logiciel.Langue.En).Supprimer_Texte_Bouton

    End Function

    Friend Function Traduction_Editer_Texte_Bouton() As String

        ' This text must equal the menu item's text for the edit branch to run.
        Return Torlavo.Fonction_Communes.C_Langues_Logiciel.MyLangue.Create.Item(0, C_Langues_Logiciel.Langue.En).Editer_Texte_Bouton

    End Function


    Friend Function Traduction_Entrez_un_text() As String
        ' Supplies the prompt shown in the edit box opened by Editer_Texte_Bouton.
        Return Torlavo.Fonction_Communes.C_Langues_Logiciel.MyLangue.Create.Item(0, C_Langues_Logiciel.Langue.En).Entrez_un_text
    End Function

    ''' <summary>
    ''' The Handles clause wires this to the designer's Btn_Valider. The click is passed on to
    ''' Valider_Click.
    ''' </summary>
    Private Sub Btn_Valider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Valider.Click
        Valider_Click()
    End Sub

    Private Sub Valider_Click()


    End Sub

    Private Sub Txt_FrameResultat_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub

    ''' <summary>
    ''' Linked to the designer's Btn_Annuler through its Handles clause.
    ''' </summary>
    Private Sub Btn_Annuler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Annuler.Click


    End Sub

    Private Sub Txt_FrameResultat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Frm_Message_box_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Linked to the designer's Btn_Effacer through its Handles clause.
    ''' </summary>
    Private Sub Btn_Effacer_Click(sender As Object, e As EventArgs) Handles Btn_Effacer.Click

    End Sub
End Class
End Namespace
