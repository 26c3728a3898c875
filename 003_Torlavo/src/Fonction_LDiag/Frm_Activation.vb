' Activation window whose controls are translated and formatted when it loads. Only the cleanup
' button has shared state, read from CH_Config: the constructor decides whether the button is
' shown, and its click handler asks CH_Config for the current licence. The other handlers and
' helpers here have empty bodies, and tester_numero_serie reports every serial number as valid.
Namespace Fonction_LDiag
Friend Class Frm_Activation

    Public Sub New()

        ' Cet appel est nécessaire.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel d'InitializeComponent().
        Try

        Catch ex As Exception

        End Try
        If (BtnNettoyerActivationsPrecedentes IsNot Nothing) Then
            ' The button is shown only when the seller setting is exactly "Technicien". Any other
            ' value hides it.
            BtnNettoyerActivationsPrecedentes.Visible = CH_Config.info("Config_vendeur") = "Technicien"
        End If

    End Sub

    ''' <summary>
    ''' Each assignment copies one string from the language object onto a control. If a read throws,
    ''' the labels already set keep their new text and the rest keep their designer text, because
    ''' the Catch swallows the error.
    ''' </summary>
    Public Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

        Try

            'Libellés generaux
            Me.Label2.Text = _Langue.Onglet_emplacement_titre7_1
            Me.Label3.Text = _Langue.Option_Etats_Generaux_BorneFiscale_lbl1
            Me.Label4.Text = _Langue.Onglet_emplacement_titre7_3
            Me.btn_continuer.Text = _Langue.Bouton_Continuer
            Me.Option_DEMO.Text = _Langue.Onglet_emplacement_titre7_4
            Me.Lbl_Texte_explicatif_version_demo.Text = _Langue.Onglet_emplacement_titre7_5
            Me.LinkLabel_commander.Text = _Langue.Onglet_emplacement_titre7_6
            Me.Lbl_Evaluation_tittre_ligiciel.Text = _Langue.Onglet_emplacement_titre7_7

            'Titre de la fenetre
            Me.Text = _Langue.EnTete_intro_18

        Catch ex As Exception
            ' Traduction approximative en cas de probleme de chargement de la traduction!
        End Try
    End Sub


    Private Sub Frm_Activation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Any translation failure is caught here, so vFormat_controles below still runs on
            ' every load.
            Traduction(Global_CH_Langue)

        Catch

        End Try

        vFormat_controles()

    End Sub

    Private Sub btn_chercher_serie_Click(sender As Object, e As EventArgs)
        Try
        Catch

        End Try
    End Sub

    Private Sub TextSerie1_KeyUp(sender As Object, e As KeyEventArgs)
        Try

        Catch
        End Try
    End Sub

    Private Sub TextSerie1_MouseUp(sender As Object, e As MouseEventArgs)
        Try

        Catch
        End Try
    End Sub

    Private Sub Construire_num_serie()
        Try

        Catch
        End Try
    End Sub

    Private Function tester_numero_serie() As Boolean
        ' The result is always True, whatever the serial fields contain.
        Return True
    End Function

    Private Sub btn_continuer_Click(sender As Object, e As EventArgs) Handles btn_continuer.Click
        Try

        Catch

        End Try

    End Sub

    Private Sub BtnNettoyerActivationsPrecedentes_Click(sender As Object, e As EventArgs) Handles BtnNettoyerActivationsPrecedentes.Click
        Try
            ' Without a connection nothing is fetched and the click has no effect.
            If (CH_Config.IsConnected()) Then
                Dim Messageinstallation As String = ""
                Dim Licencedescription As String

                Dim Reslicence As String = CH_Config.FetchLicence(Messageinstallation)

                ' The brand check picks the message number passed to Mse. Exactly "L-Diag" gives
                ' 21585, and any other brand gives 16231.
                If (CH_Config.Marque_logiciel = "L-Diag") Then
                    Licencedescription = Mse(21585) ' Licence N°{0}
                Else
                    Licencedescription = Mse(16231) ' Licence N°{0}
                End If
            End If

        Catch

        End Try


    End Sub

    Private Sub option_num_serie_CheckedChanged(sender As Object, e As EventArgs)
        Try
            If option_num_serie.Checked Then
            Else
            End If
        Catch

        End Try

    End Sub

    Private Sub lbl_lien_ademe_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
    End Sub

    Private Sub TextSerie5_TextChanged(sender As Object, e As EventArgs)
    End Sub
End Class
End Namespace
