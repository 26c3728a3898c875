' Prompts for plain text with an optional automatic cancel after a time-out, returning the answer
' through the form's Tag. The constructor fills the label, default text, cancel value and
' remaining time. Load selects the text and runs one countdown step, and each Timer1 tick
' continues it. Validate (button or Enter) leaves the typed text in Tag. Cancel, closing with
' DialogResult Cancel, or the countdown reaching zero puts Btn_Annuler.Tag there, and every path
' disposes the form.
Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
Friend Class Input_texte_simple

    ''' <summary>
    ''' Remaining time before auto-cancel, in Timer1.Interval units; -1 disables the countdown.
    ''' </summary>
    Private timout_fenetre As Integer

    Public Sub New(_Message_a_montrer As String, Titre As String, Optional _message_par_dafaut As String = "", Optional _timout_fenetre As Integer = -1, Optional _valeur_en_cas_d_annulation As String = "idem_message_defaut", Optional NP_selectionner_le_texte As Boolean = False)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.Font = getFixedFont(Me.Font)

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().



        Me.Text = Titre
        Me.Label1.Text = _Message_a_montrer
        Me.TextBox1.Text = _message_par_dafaut
        timout_fenetre = _timout_fenetre

        ' Passing the literal default "idem_message_defaut" makes cancel return the default text.
        If _valeur_en_cas_d_annulation <> "idem_message_defaut" Then
            Me.Btn_Annuler.Tag = _valeur_en_cas_d_annulation
        Else
            Me.Btn_Annuler.Tag = _message_par_dafaut
        End If

        If NP_selectionner_le_texte = True Then
            Me.ActiveControl = TextBox1
            TextBox1.SelectionStart = 0
            TextBox1.SelectionLength = TextBox1.Text.Length
        End If

    End Sub

    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        Me.Btn_Valider.Text = _Langue.Item(8)
    End Sub

    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If Me.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Me.Btn_Annuler_Click(Nothing, Nothing)
        End If
    End Sub


    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        Dim _bg As DialogResult
        _bg = Windows.Forms.DialogResult.Cancel
        Tag = Btn_Annuler.Tag
        Me.Dispose()
    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Tag = TextBox1.Text
        Valider_Click()
    End Sub

    Private Sub Valider_Click()

        Dim _bg As DialogResult
        _bg = Windows.Forms.DialogResult.OK
        Me.Dispose()

    End Sub

    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Tag = TextBox1.Text
            Valider_Click()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        Tag = TextBox1.Text
    End Sub

    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TextBox1.SelectAll()
        ' One countdown step at load: 3000 with a 500 interval leaves 2500, so cancel comes on the
        ' fifth tick; any value other than -1 that is not above the interval cancels at once.
        Me.Timer1_Tick(Nothing)

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If timout_fenetre = -1 Then Exit Sub ' -1 (the default): no time-out
        timout_fenetre = timout_fenetre - Timer1.Interval

        If timout_fenetre <= 0 Then
            Btn_Annuler.PerformClick()
        End If

    End Sub
    ''' <summary>
    ''' Ignores its argument and performs one countdown step.
    ''' </summary>
    Private Sub Timer1_Tick(ByRef _sender As Button)

        Timer1_Tick(Nothing, Nothing)

    End Sub

End Class
End Namespace
