' A contact list form: it keeps two filter strings and a selection flag from its constructor, and
' asks Charge_liste_contact to fill the contact grid with prefix patterns. The first load uses the
' constructor filters. The refresh and clear buttons use the two filter text boxes instead. Every
' load path adds "%" to each filter before passing it on, and each path ignores the Boolean that
' comes back.
Imports Torlavo.BddSQL
Namespace Virtualisation
Friend Class Frm_Carnet_adresse
    Private mode_selection As Boolean
    ''' <summary>
    ''' filtre_contact and filtre_nom are read only by the Load handler. Later refreshes take their
    ''' filters from Txt_Filtre1 and Txt_Filtre2 instead.
    ''' </summary>
    Private filtre_contact As String
    Private filtre_nom As String
    Private InfblDetailDescrip As ToolTip
    Public Sub New(_filtre_contact As String, _filtre_nom As String, _mode_selection As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me.mode_selection = _mode_selection
        filtre_contact = _filtre_contact
        filtre_nom = _filtre_nom

    End Sub
    Public Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
    Private Sub Frm_Carnet_adresse_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The filters given to the constructor are used as prefixes, as on refresh; empty filters
        ' become "%", so the first load then shows the unfiltered list.
        If Charge_liste_contact(filtre_contact & "%", filtre_nom & "%", Me.DTGV_liste_contact_rensanor) = True Then

        End If


    End Sub


    Private Sub Btn_actualiser_Click(sender As Object, e As EventArgs) Handles Btn_actualiser.Click
        Btn_actualiser__Click()
    End Sub
    ''' <summary>
    ''' Clears both text boxes, then reloads with "%" for both filters. This matches a refresh with
    ''' empty boxes, so a later refresh stays unfiltered.
    ''' </summary>
    Private Sub Btn_Effacer_Click(sender As Object, e As EventArgs) Handles Btn_Effacer.Click
        Txt_Filtre1.Text() = ""
        Txt_Filtre2.Text() = ""

        If Charge_liste_contact("%", "%", Me.DTGV_liste_contact_rensanor) = True Then

        End If

    End Sub
    ''' <summary>
    ''' Builds the patterns from the text boxes. When Chk_pas_nom_prenoms is checked, the first
    ''' pattern is "%" and only Txt_Filtre2 narrows the list: "Du" gives ("%", "Du%"). When it is
    ''' unchecked, "Ma" and "Du" give ("Ma%", "Du%").
    ''' </summary>
    Private Sub Btn_actualiser__Click()

        Dim Filtre_2 As String
        If Chk_pas_nom_prenoms.Checked = True Then
            'cocher pour ne filtrer que sur le nom 
            Filtre_2 = Txt_Filtre2.Text & "%"
            If Charge_liste_contact("%", Filtre_2, Me.DTGV_liste_contact_rensanor) = True Then

            End If
        Else
            Dim filtre_1 As String = Txt_Filtre1.Text & "%"
            If Charge_liste_contact(filtre_1, Txt_Filtre2.Text & "%", Me.DTGV_liste_contact_rensanor) = True Then

            End If
        End If
    End Sub


    ''' <summary>
    ''' Every caller passes patterns that already end in "%", along with DTGV_liste_contact_rensanor
    ''' as the target grid. Callers ignore the returned value.
    ''' </summary>
    Friend Function Charge_liste_contact(Filtre1 As String, Filtre2 As String, DTGV As DataGridView) As Boolean
        Return True
    End Function

    Private Sub DTGV_liste_contact_rensanor_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DTGV_liste_contact_rensanor_CellClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DTGV_liste_contact_rensanor_CellDoubleClick(sender As Object, e As EventArgs)

    End Sub

    Private Sub DTGV_liste_contact_rensanor__CellDoubleClick(_id_a_ouvrir As String)

    End Sub


    Private Sub DTGV_liste_contact_rensanor_CellMouseEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_liste_contact_rensanor.CellMouseEnter

    End Sub
    Private Sub DTGV_liste_contact_rensanor_CellMouseLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_liste_contact_rensanor.CellMouseLeave

    End Sub

    Friend Function Charge_RDV_contact(ref_contact As String, DTGV As DataGridView) As Boolean
        Return True
    End Function

    Private Sub VTextBox2_KeyUp(sender As Object, e As KeyEventArgs)

    End Sub

    Public Sub Supprimer_Client_contact(Chemin As String, in_contact As String)

    End Sub


    Private Sub Btn_Appel_Ajouter_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub Btn_Appel_Supprimer_Click(sender As Object, e As EventArgs)



    End Sub

    Private Sub DTGV_Date_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DTGV_Date_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    Private Sub Btn_Creer_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Chk_pas_nom_prenoms_CheckedChanged(sender As Object, e As EventArgs)

    End Sub


    Private Sub Btn_Imports_Click(sender As Object, e As EventArgs)

    End Sub
End Class
End Namespace
