' Edits a weather text on a keypad dialog and writes the result back into the caller's Txt_Meteo
' combo box. The caller sets Txt_Meteo before the form is shown. On load, its text is reformatted
' into Cmb_Meteo, and the first keypad press clears the fields instead of appending to them.
' Validating joins the two fields, inserts special characters, stores the result in Txt_Meteo and
' closes the form.
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Friend Class Frm_Edition_Meteo

    ''' <summary>
    ''' Load reads this control and validation writes back to it, so it must be assigned before Load
    ''' runs.
    ''' </summary>
    Public Txt_Meteo As ComboBox
    ''' <summary>
    ''' Set to true by Load and cleared by the first keypad press, so that press replaces the loaded
    ''' text instead of extending it.
    ''' </summary>
    Dim Remplacer_directement As Boolean


    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)


        With _Langue
            Me.Text = .Frm_Edition_Meteo

        End With
    End Sub


    Private Sub Frm_Meteo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Label128.ForeColor = C_Virtualisation_Couleur.Texte_BackColor_Normal
        Label127.ForeColor = C_Virtualisation_Couleur.Texte_BackColor_Normal
        Me.BackColor = C_Virtualisation_Couleur.Frm_BackColor
        Label128.BackColor = C_Virtualisation_Couleur.Frm_BackColor
        Label127.BackColor = C_Virtualisation_Couleur.Frm_BackColor


        Remplacer_directement = True

        Dim chaine_separateur As String
        ' The existing text is reformatted with the report separators before it is shown for
        ' editing.
        chaine_separateur = C_Virtualisation_Traitement_Texte.Concatener_separateur_rapport(Txt_Meteo.Text)
        Cmb_Meteo.Text = chaine_separateur

        Label128.ForeColor = C_Virtualisation_Couleur.Texte_BackColor_Normal

        Traduction(C_Virtualisation_Langues.Langue_logiciel)

    End Sub


    Private Function concatener_champ_meteo() As String
        Dim Chaine_buffer As String

        ' Fields are joined with single spaces, e.g. "B" and "12" give "B 12" before
        ' special characters are inserted.
        Chaine_buffer = Cmb_Meteo.Text + " " + Cmb_temperature.Text

        Return Chaine_buffer

    End Function

    Private Sub Btn_Valider_lettre_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click

        Dim Meteo_buffer As String
        Meteo_buffer = C_Virtualisation_Traitement_Texte.Inserer_caractere_speciaux_rapport(concatener_champ_meteo)
        Txt_Meteo.Text = Meteo_buffer

        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes the result to Txt_Meteo the same way validation does, but leaves the form open.
    ''' </summary>
    Private Sub Txt_Prochaine_lettre_KeyDown(sender As Object, e As KeyEventArgs)


        Dim Meteo_buffer As String
        Meteo_buffer = C_Virtualisation_Traitement_Texte.Inserer_caractere_speciaux_rapport(concatener_champ_meteo)
        Txt_Meteo.Text = Meteo_buffer

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click, Button9.Click, Button8.Click, Button6.Click, Button5.Click, Button4.Click, Button3.Click, Button2.Click, Button1.Click, Button0.Click, ButtonSeparateur.Click
        Dim Bouton_pressee As VIBlend.WinForms.Controls.vButton
        Dim Chaine_buffer As String

        If Remplacer_directement Then
            Cmb_Meteo.Text = ""
            Cmb_temperature.Text = ""
            Remplacer_directement = False
        End If

        Bouton_pressee = sender
        Chaine_buffer = Bouton_pressee.Text
        ' Appends the button caption to the current text, then reformats the whole string, so
        ' separators are recomputed on every press.
        Chaine_buffer = C_Virtualisation_Traitement_Texte.Concatener_separateur_rapport(Cmb_Meteo.Text & Chaine_buffer)

        Cmb_Meteo.Text = Chaine_buffer

    End Sub

    ''' <summary>
    ''' Clears both fields but leaves Remplacer_directement unchanged.
    ''' </summary>
    Private Sub ButtonEff_Click(sender As Object, e As EventArgs) Handles ButtonEff.Click
        Cmb_Meteo.Text = ""
        Cmb_temperature.Text = ""
    End Sub

    Private Sub ButtonSupp_Click(sender As Object, e As EventArgs) Handles ButtonSupp.Click

        ' The length check keeps Substring from getting a length of -1 when the field is empty.
        If Cmb_Meteo.Text.Length > 0 Then
            Cmb_Meteo.Text = Cmb_Meteo.Text.Substring(0, Cmb_Meteo.Text.Length - 1)
        End If

    End Sub
End Class
End Namespace
