<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FramePERVALLocalA
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ' The plainest form (the first commit leaves this empty): the premises' address, the observation and the buttons.
        Me.SuspendLayout()
        Me.Txt_Perval_L_Adresse_numero = New System.Windows.Forms.TextBox With {.Name = "Txt_Perval_L_Adresse_numero", .Location = New System.Drawing.Point(150, 12), .Size = New System.Drawing.Size(260, 20)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "numéro", .Location = New System.Drawing.Point(12, 15), .AutoSize = True})
        Me.Controls.Add(Me.Txt_Perval_L_Adresse_numero)
        Me.Txt_Perval_L_Adresse_adresse = New System.Windows.Forms.TextBox With {.Name = "Txt_Perval_L_Adresse_adresse", .Location = New System.Drawing.Point(150, 38), .Size = New System.Drawing.Size(260, 20)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "adresse", .Location = New System.Drawing.Point(12, 41), .AutoSize = True})
        Me.Controls.Add(Me.Txt_Perval_L_Adresse_adresse)
        Me.Txt_Perval_L_Adresse_complement = New System.Windows.Forms.TextBox With {.Name = "Txt_Perval_L_Adresse_complement", .Location = New System.Drawing.Point(150, 64), .Size = New System.Drawing.Size(260, 20)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "complément", .Location = New System.Drawing.Point(12, 67), .AutoSize = True})
        Me.Controls.Add(Me.Txt_Perval_L_Adresse_complement)
        Me.Txt_Perval_L_Adresse_complementAdresse = New System.Windows.Forms.TextBox With {.Name = "Txt_Perval_L_Adresse_complementAdresse", .Location = New System.Drawing.Point(150, 90), .Size = New System.Drawing.Size(260, 20)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "complément d'adresse", .Location = New System.Drawing.Point(12, 93), .AutoSize = True})
        Me.Controls.Add(Me.Txt_Perval_L_Adresse_complementAdresse)
        Me.Txt_Perval_L_Adresse_CP = New System.Windows.Forms.TextBox With {.Name = "Txt_Perval_L_Adresse_CP", .Location = New System.Drawing.Point(150, 116), .Size = New System.Drawing.Size(260, 20)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "code postal", .Location = New System.Drawing.Point(12, 119), .AutoSize = True})
        Me.Controls.Add(Me.Txt_Perval_L_Adresse_CP)
        Me.Txt_Perval_L_Adresse_Ville = New System.Windows.Forms.TextBox With {.Name = "Txt_Perval_L_Adresse_Ville", .Location = New System.Drawing.Point(150, 142), .Size = New System.Drawing.Size(260, 20)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "ville", .Location = New System.Drawing.Point(12, 145), .AutoSize = True})
        Me.Controls.Add(Me.Txt_Perval_L_Adresse_Ville)
        Me.Txt_PERVAL_L_Observation = New System.Windows.Forms.TextBox With {.Name = "Txt_PERVAL_L_Observation", .Multiline = True, .Location = New System.Drawing.Point(12, 168), .Size = New System.Drawing.Size(398, 60)}
        Me.Controls.Add(Me.Txt_PERVAL_L_Observation)
        Me.Btn_PERVAL_L_Valider = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_PERVAL_L_Valider", .Text = "Valider", .Location = New System.Drawing.Point(12, 240), .Size = New System.Drawing.Size(112, 24)}
        Me.Controls.Add(Me.Btn_PERVAL_L_Valider)
        Me.Btn_PERVAL_L_Recuperer = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_PERVAL_L_Recuperer", .Text = "Récupérer", .Location = New System.Drawing.Point(142, 240), .Size = New System.Drawing.Size(112, 24)}
        Me.Controls.Add(Me.Btn_PERVAL_L_Recuperer)
        Me.Btn_PERVAL_L_Imprimer = New VIBlend.WinForms.Controls.vButton With {.Name = "Btn_PERVAL_L_Imprimer", .Text = "Imprimer", .Location = New System.Drawing.Point(272, 240), .Size = New System.Drawing.Size(112, 24)}
        Me.Controls.Add(Me.Btn_PERVAL_L_Imprimer)
        Me.ClientSize = New System.Drawing.Size(424, 276)
        Me.Name = "FramePERVALLocalA"
        Me.Text = "PERVAL - Local d'activité"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents Chk_PERVAL_L_viager_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Occup_libre_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_viager_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Occup_libre_oui As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_L_Usage_Medical As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Admin As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Hotel As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Cinema As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_MutliBureau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Commerce As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Entrepot As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Autre As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Atelier As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Parking As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Bureau As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Residence As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_PERVAL_L_Observation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_Perval_L_Reserve As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Cellier As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_ddd As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Cave As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_L_EtageLocal As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_L_Adresse_Ville As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_CP As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_complementAdresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_adresse As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_complement As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Perval_L_Adresse_numero As System.Windows.Forms.TextBox
    Friend WithEvents Btn_PERVAL_L_Valider As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_PERVAL_L_Recuperer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Txt_Perval_L_SurfaceAnnexe As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Chk_PERVAL_L_moins5ans_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_VenteEtatFuture_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_moins5ans_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_VenteEtatFuture_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_avant_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1914 As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_PERVAL_L_annee_construction As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_PERVAL_L_annee_1850 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_2011 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1981 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1948 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1970 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_1992 As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_annee_2001 As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Txt_Perval_L_Usage_Autre As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_L_Usage_Mixprohab As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Usage_Station As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_PERVAL_L_PremiereVente_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Chk_PERVAL_L_PremiereVente_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Stationnement_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Annexes_Non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Acsensseur_non As System.Windows.Forms.CheckBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Stationnement_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Annexes_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Acsensseur_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_L_Stationnement As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Situation_copro_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk_Perval_L_Situation_metrage_non As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Perval_L_Situation_copro_non As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_L_Situation_metrage_Surfbatiment As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Perval_L_Situation_copro_Carrez As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Perval_L_Situation_metrage_SurfAssiette As System.Windows.Forms.ComboBox
    Friend WithEvents Chk_Perval_L_Situation_metrage_oui As System.Windows.Forms.CheckBox
    Friend WithEvents Txt_Perval_L_Situation_copro_numlot As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Txt_PERVAL_L_Perfo_GES As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_PERVAL_L_Perfo_DPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Btn_PERVAL_L_Imprimer As VIBlend.WinForms.Controls.vButton
End Class
