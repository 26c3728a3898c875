' Shows an activation dialog with five serial-number boxes, prefilled from the shared licence
' object C_CGlicencePersonnalise. The search button joins the boxes into _num_serie and checks it
' against a licence server. On success it writes the serial, description and employer back into
' that shared object. Continue is enabled only after a 29-character stored serial is loaded or the
' server accepts one, so its DialogResult.OK signals an activated licence.
Imports System.Security.Cryptography
Imports Torlavo.Fonction_Communes
Imports Newtonsoft.Json.Linq

Namespace Fonction_LDiag
Friend Class Frm_ActivationV3
    ''' <summary>The serial number typed in the five boxes, joined by dashes.</summary>
    Private _num_serie As String = ""

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub Frm_Activation_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The brand colour is applied only when the stored employer matches exactly, since the
        ' string comparison is case-sensitive.
        If C_CGlicencePersonnalise.mployeur = "Zaltatec" Then
            Me.Panel1.BackColor = Color.FromArgb(255, 93, 175, 74)
            Me.Panel2.BackColor = Color.FromArgb(255, 93, 175, 74)
        End If

        'Préremplissage du numéro de série:
        Dim Serie_Licence = C_CGlicencePersonnalise.Num_serie

        ' A stored serial of exactly 29 characters counts as already activated; any other length,
        ' empty included, leaves Continue disabled.
        If Serie_Licence.Length = 29 Then

            ' Mid is 1-based, so each box takes four characters starting every five positions.
            Me.TextSerie1.Text = Mid(Serie_Licence, 1, 4)
            Me.TextSerie2.Text = Mid(Serie_Licence, 6, 4)
            Me.TextSerie3.Text = Mid(Serie_Licence, 11, 4)
            Me.TextSerie4.Text = Mid(Serie_Licence, 16, 4)
            Me.TextSerie5.Text = Mid(Serie_Licence, 21, 4)

            'Numéro de série ok...
            Me.TextDescription.Text = C_CGlicencePersonnalise.Description
            Me.pic_num_serie_valide.Visible = True
            Me.btn_continuer.Enabled = True

        Else


            ' The prompt text is always fetched in French here, whatever language Traduction was
            ' given.
            Me.TextDescription.Text = C_Traduction.T("fr", "Frm_Activation", "label14_text")
            Me.pic_num_serie_valide.Visible = False
            Me.btn_continuer.Enabled = False

        End If

    End Sub

    Public Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)

        Me.Lbl_Evaluation_tittre_ligiciel.Text = C_Traduction.T(_Langue, "Frm_Activation", "Lbl_Evaluation_tittre_ligiciel_text")

    End Sub

    Private Sub btn_chercher_serie_Click(sender As Object, e As EventArgs) Handles btn_chercher_serie.Click
        ' _num_serie must be rebuilt before the check, because tester_numero_serie reads that
        ' field rather than the boxes.
        Call Construire_num_serie()
        ' Only a licence that the licence server confirms opens Continue.
        If tester_numero_serie() Then
            Me.TextDescription.Text = C_CGlicencePersonnalise.Description
            Me.pic_num_serie_valide.Visible = True
            Me.btn_continuer.Enabled = True
        Else
            Me.TextDescription.Text = C_Traduction.T("fr", "Frm_Activation", "label_refus_text")
            Me.pic_num_serie_valide.Visible = False
            Me.btn_continuer.Enabled = False
        End If
    End Sub

    Private Sub TextSerie1_KeyUp(sender As Object, e As KeyEventArgs) Handles TextSerie1.KeyUp
        ' Supprimer le tiret s'il existe dans le contenu (cas du copier coller)
        If TextSerie1.Text.Contains("-") Then
            ' Stripping dashes from a pasted value keeps the later join from doubling separators.
            TextSerie1.Text = TextSerie1.Text.Replace("-", "")
        End If

    End Sub
    Private Sub TextSerie1_MouseUp(sender As Object, e As MouseEventArgs) Handles TextSerie1.MouseUp

    End Sub

    Private Sub Construire_num_serie()
        ' Five boxes give four dashes, so "ab12" and "CD34" in the first two boxes start the
        ' serial as "AB12-CD34-". Empty boxes still produce dashes, such as "----".
        _num_serie = String.Join("-", {TextSerie1.Text, TextSerie2.Text, TextSerie3.Text, TextSerie4.Text, TextSerie5.Text}).ToUpper()
    End Sub

    ''' <summary>
    ''' Asks the licence server (setting TORLAVO_LICENCE_SERVEUR, e.g. http://127.0.0.1:8091/) about the
    ''' serial number: True, and the licence recorded, only when it confirms it; False when it refuses it
    ''' or cannot be reached.
    ''' </summary>
    Private Function tester_numero_serie() As Boolean
        Try
            Dim reponse As JObject
            Using client As New Net.WebClient
                ' The serial is escaped for the query string. If the environment variable is
                ' unset, TrimEnd throws and the Catch turns that into False.
                reponse = JObject.Parse(client.DownloadString(Environment.GetEnvironmentVariable("TORLAVO_LICENCE_SERVEUR").TrimEnd("/"c) & "/licence?serie=" & Uri.EscapeDataString(_num_serie)))
            End Using
            ' A reply without "valide" reads as False. The shared licence fields change only on
            ' confirmation, so a refusal keeps the previous licence.
            If reponse.Value(Of Boolean)("valide") Then
                C_CGlicencePersonnalise.Num_serie = _num_serie
                C_CGlicencePersonnalise.Description = reponse.Value(Of String)("description")
                C_CGlicencePersonnalise.mployeur = reponse.Value(Of String)("employeur")
                Return True
            End If
        Catch ex As Exception
            ' Network, JSON and missing-setting errors are reported through Message_erreur and
            ' then fall through to the final False.
            Message_erreur("tester_numero_serie", ex, 1)
        End Try
        Return False
    End Function

    Private Sub btn_continuer_Click(sender As Object, e As EventArgs) Handles btn_continuer.Click
        ' Setting DialogResult lets a caller using ShowDialog know activation succeeded.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub option_num_serie_CheckedChanged(sender As Object, e As EventArgs)

        ' The button label depends on an exact match of the displayed description text.
        If TextDescription.Text = "Version démo gratuite. Pour obtenir la version commerciale, veuillez envoyer un mail à" Then
            btn_continuer.Text = C_Traduction.T("fr", "Frm_Activation", "btn_demo_text")
        Else
            btn_continuer.Text = C_Traduction.T("fr", "Frm_Activation", "btn_continuer_text")
        End If

    End Sub
    Private Sub lbl_lien_ademe_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

        System.Diagnostics.Process.Start("https://www.ademe.fr/cee-comment-respecter-vos-obligations/#1484749358535-3ee8504d-bd0c")

    End Sub

    Private Sub TextSerie5_TextChanged(sender As Object, e As EventArgs)

    End Sub
End Class
End Namespace
