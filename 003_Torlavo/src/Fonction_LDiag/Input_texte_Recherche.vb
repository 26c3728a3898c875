' Prompts for a single line of text and returns it through the form's Tag. Validate (button or
' Enter) stores the TextBox text and disposes the form. Cancel, or closing with DialogResult
' Cancel, copies Btn_Annuler.Tag instead, which this class never sets itself.
Imports Torlavo.Fonction_Communes

Namespace Fonction_LDiag
Friend Class Input_texte_Recherche

    Friend _DTGV As DataGridView
    Friend _Derniere_recherche_DTGV As String


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        Me.Font = getFixedFont(Me.Font)

    End Sub

    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        Me.Btn_Valider.Text = _Langue.Item(8)
    End Sub

    Private Sub Frm_Message_box_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Sends a Cancel close through the cancel handler so Tag takes the cancel value.
    ''' </summary>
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
        ' The Enter key validates the same way as Btn_Valider.
        If e.KeyCode = Keys.Enter Then
            Tag = TextBox1.Text
            Valider_Click()
        End If
    End Sub

End Class
End Namespace
