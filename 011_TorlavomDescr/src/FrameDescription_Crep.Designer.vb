<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameDescription_Crep
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ' The element's description on the first page, with the keypad of the measure; the termites, parasites
        ' and fungi on the others; Enregistrer below.
        Me.SuspendLayout()
        Me.VTabControl1 = New VIBlend.WinForms.Controls.vTabControl() With {.Name = "VTabControl1", .Location = New System.Drawing.Point(0, 0), .Size = New System.Drawing.Size(640, 420), .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.VTabPage1 = New VIBlend.WinForms.Controls.vTabPage() With {.Name = "VTabPage1", .Text = "CREP"}
        Me.VTabPage2 = New VIBlend.WinForms.Controls.vTabPage() With {.Name = "VTabPage2", .Text = "Termites"}
        Me.VTabPage3 = New VIBlend.WinForms.Controls.vTabPage() With {.Name = "VTabPage3", .Text = "Parasites"}
        Me.VTabPage4 = New VIBlend.WinForms.Controls.vTabPage() With {.Name = "VTabPage4", .Text = "Champignons"}
        Me.VTabControl1.TabPages.Add(Me.VTabPage1)
        Me.VTabControl1.TabPages.Add(Me.VTabPage2)
        Me.VTabControl1.TabPages.Add(Me.VTabPage3)
        Me.VTabControl1.TabPages.Add(Me.VTabPage4)
        Me.Panel2 = New System.Windows.Forms.Panel() With {.Name = "Panel2", .Location = New System.Drawing.Point(0, 0), .Size = New System.Drawing.Size(640, 400), .Dock = System.Windows.Forms.DockStyle.Fill}
        Me.VTabPage1.SurfaceArea.Controls.Add(Me.Panel2)
        Me.Label1 = New System.Windows.Forms.Label() With {.Name = "Label1", .Location = New System.Drawing.Point(8, 11), .Size = New System.Drawing.Size(150, 20), .Text = "Localisation"}
        Me.Cmb_Localisation_element = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Localisation_element", .Location = New System.Drawing.Point(160, 8), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label1, Me.Cmb_Localisation_element})
        Me.Label2 = New System.Windows.Forms.Label() With {.Name = "Label2", .Location = New System.Drawing.Point(8, 37), .Size = New System.Drawing.Size(150, 20), .Text = "Repère"}
        Me.Cmb_Repere = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Repere", .Location = New System.Drawing.Point(160, 34), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label2, Me.Cmb_Repere})
        Me.Label3 = New System.Windows.Forms.Label() With {.Name = "Label3", .Location = New System.Drawing.Point(8, 63), .Size = New System.Drawing.Size(150, 20), .Text = "Unité de diagnostic"}
        Me.Cmb_Nom_UD = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Nom_UD", .Location = New System.Drawing.Point(160, 60), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label3, Me.Cmb_Nom_UD})
        Me.Label4 = New System.Windows.Forms.Label() With {.Name = "Label4", .Location = New System.Drawing.Point(8, 89), .Size = New System.Drawing.Size(150, 20), .Text = "N° UD"}
        Me.Cmb_No_UD = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_No_UD", .Location = New System.Drawing.Point(160, 86), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label4, Me.Cmb_No_UD})
        Me.Label5 = New System.Windows.Forms.Label() With {.Name = "Label5", .Location = New System.Drawing.Point(8, 115), .Size = New System.Drawing.Size(150, 20), .Text = "Partie mesurée"}
        Me.Cmb_Partie = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Partie", .Location = New System.Drawing.Point(160, 112), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label5, Me.Cmb_Partie})
        Me.Label6 = New System.Windows.Forms.Label() With {.Name = "Label6", .Location = New System.Drawing.Point(8, 141), .Size = New System.Drawing.Size(150, 20), .Text = "Hauteur"}
        Me.Cmb_Hauteur = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Hauteur", .Location = New System.Drawing.Point(160, 138), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label6, Me.Cmb_Hauteur})
        Me.Label7 = New System.Windows.Forms.Label() With {.Name = "Label7", .Location = New System.Drawing.Point(8, 167), .Size = New System.Drawing.Size(150, 20), .Text = "Substrat"}
        Me.Cmb_Subsrtat = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Subsrtat", .Location = New System.Drawing.Point(160, 164), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label7, Me.Cmb_Subsrtat})
        Me.Label8 = New System.Windows.Forms.Label() With {.Name = "Label8", .Location = New System.Drawing.Point(8, 193), .Size = New System.Drawing.Size(150, 20), .Text = "Revêtement apparent"}
        Me.Cmb_Revetement = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Revetement", .Location = New System.Drawing.Point(160, 190), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label8, Me.Cmb_Revetement})
        Me.Label9 = New System.Windows.Forms.Label() With {.Name = "Label9", .Location = New System.Drawing.Point(8, 219), .Size = New System.Drawing.Size(150, 20), .Text = "Mesure"}
        Me.Cmb_mesure = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_mesure", .Location = New System.Drawing.Point(160, 216), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label9, Me.Cmb_mesure})
        Me.Label10 = New System.Windows.Forms.Label() With {.Name = "Label10", .Location = New System.Drawing.Point(8, 245), .Size = New System.Drawing.Size(150, 20), .Text = "Précision de la mesure"}
        Me.Txt_Precision = New System.Windows.Forms.TextBox() With {.Name = "Txt_Precision", .Location = New System.Drawing.Point(160, 242), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label10, Me.Txt_Precision})
        Me.Label11 = New System.Windows.Forms.Label() With {.Name = "Label11", .Location = New System.Drawing.Point(8, 271), .Size = New System.Drawing.Size(150, 20), .Text = "Type de dégradation"}
        Me.Cmb_Type_Degradation = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Type_Degradation", .Location = New System.Drawing.Point(160, 268), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label11, Me.Cmb_Type_Degradation})
        Me.Label12 = New System.Windows.Forms.Label() With {.Name = "Label12", .Location = New System.Drawing.Point(8, 297), .Size = New System.Drawing.Size(150, 20), .Text = "Nature de la dégradation"}
        Me.Cmb_Nature_Degradation = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Nature_Degradation", .Location = New System.Drawing.Point(160, 294), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label12, Me.Cmb_Nature_Degradation})
        Me.Label13 = New System.Windows.Forms.Label() With {.Name = "Label13", .Location = New System.Drawing.Point(8, 323), .Size = New System.Drawing.Size(150, 20), .Text = "Classement"}
        Me.Cmb_Classement_Auto = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Classement_Auto", .Location = New System.Drawing.Point(160, 320), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label13, Me.Cmb_Classement_Auto})
        Me.Label14 = New System.Windows.Forms.Label() With {.Name = "Label14", .Location = New System.Drawing.Point(8, 349), .Size = New System.Drawing.Size(150, 20), .Text = "Observation"}
        Me.Cmb_Observation = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Observation", .Location = New System.Drawing.Point(160, 346), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label14, Me.Cmb_Observation})
        Me.Label15 = New System.Windows.Forms.Label() With {.Name = "Label15", .Location = New System.Drawing.Point(8, 375), .Size = New System.Drawing.Size(150, 20), .Text = "Dégradation du bâti"}
        Me.Cmb_Facteurs_degradation_bati = New System.Windows.Forms.ComboBox() With {.Name = "Cmb_Facteurs_degradation_bati", .Location = New System.Drawing.Point(160, 372), .Size = New System.Drawing.Size(220, 21)}
        Me.Panel2.Controls.AddRange({Me.Label15, Me.Cmb_Facteurs_degradation_bati})
        Me.Button7 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button7", .Location = New System.Drawing.Point(400, 8), .Size = New System.Drawing.Size(44, 36), .Text = "7"}
        Me.Button8 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button8", .Location = New System.Drawing.Point(448, 8), .Size = New System.Drawing.Size(44, 36), .Text = "8"}
        Me.Button9 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button9", .Location = New System.Drawing.Point(496, 8), .Size = New System.Drawing.Size(44, 36), .Text = "9"}
        Me.Button4 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button4", .Location = New System.Drawing.Point(400, 48), .Size = New System.Drawing.Size(44, 36), .Text = "4"}
        Me.Button5 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button5", .Location = New System.Drawing.Point(448, 48), .Size = New System.Drawing.Size(44, 36), .Text = "5"}
        Me.Button6 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button6", .Location = New System.Drawing.Point(496, 48), .Size = New System.Drawing.Size(44, 36), .Text = "6"}
        Me.Button1 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button1", .Location = New System.Drawing.Point(400, 88), .Size = New System.Drawing.Size(44, 36), .Text = "1"}
        Me.Button2 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button2", .Location = New System.Drawing.Point(448, 88), .Size = New System.Drawing.Size(44, 36), .Text = "2"}
        Me.Button3 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button3", .Location = New System.Drawing.Point(496, 88), .Size = New System.Drawing.Size(44, 36), .Text = "3"}
        Me.Button0 = New VIBlend.WinForms.Controls.vButton() With {.Name = "Button0", .Location = New System.Drawing.Point(400, 128), .Size = New System.Drawing.Size(44, 36), .Text = "0"}
        Me.ButtonSeparateur = New VIBlend.WinForms.Controls.vButton() With {.Name = "ButtonSeparateur", .Location = New System.Drawing.Point(448, 128), .Size = New System.Drawing.Size(44, 36), .Text = ","}
        Me.ButtonEff = New VIBlend.WinForms.Controls.vButton() With {.Name = "ButtonEff", .Location = New System.Drawing.Point(496, 128), .Size = New System.Drawing.Size(44, 36), .Text = "Eff"}
        Me.ButtonSupp = New VIBlend.WinForms.Controls.vButton() With {.Name = "ButtonSupp", .Location = New System.Drawing.Point(400, 168), .Size = New System.Drawing.Size(44, 36), .Text = "Supp"}
        Me.ButtonOk = New VIBlend.WinForms.Controls.vButton() With {.Name = "ButtonOk", .Location = New System.Drawing.Point(448, 168), .Size = New System.Drawing.Size(44, 36), .Text = "OK"}
        Me.Panel2.Controls.AddRange({Me.Button7, Me.Button8, Me.Button9, Me.Button4, Me.Button5, Me.Button6, Me.Button1, Me.Button2, Me.Button3, Me.Button0, Me.ButtonSeparateur, Me.ButtonEff, Me.ButtonSupp, Me.ButtonOk})
        Me.Pnl_Verrou = New System.Windows.Forms.Panel() With {.Name = "Pnl_Verrou", .Location = New System.Drawing.Point(400, 210), .Size = New System.Drawing.Size(220, 40), .Visible = False}
        Me.Label22 = New System.Windows.Forms.Label() With {.Name = "Label22", .Location = New System.Drawing.Point(4, 4), .Size = New System.Drawing.Size(210, 30), .Text = "Description verrouillée"}
        Me.Pnl_Verrou.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Pnl_Verrou)
        Me.VLabel1 = New System.Windows.Forms.Label() With {.Name = "VLabel1", .Location = New System.Drawing.Point(8, 11), .Size = New System.Drawing.Size(150, 20)}
        Me.txt_Composant_Termite = New System.Windows.Forms.TextBox() With {.Name = "txt_Composant_Termite", .Location = New System.Drawing.Point(160, 8), .Size = New System.Drawing.Size(300, 21)}
        Me.Label21 = New System.Windows.Forms.Label() With {.Name = "Label21", .Location = New System.Drawing.Point(8, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Insectes"}
        Me.Chk_Lst_Bx_Termites_Ep_Insectes = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Bx_Termites_Ep_Insectes", .Location = New System.Drawing.Point(8, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Label17 = New System.Windows.Forms.Label() With {.Name = "Label17", .Location = New System.Drawing.Point(213, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Indices (forcés)"}
        Me.Chk_Lst_Termites_EP_Incdices_Force = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Termites_EP_Incdices_Force", .Location = New System.Drawing.Point(213, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Label16 = New System.Windows.Forms.Label() With {.Name = "Label16", .Location = New System.Drawing.Point(418, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Indices"}
        Me.Chk_Lst_Bx_Termites_Ep_indices = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Bx_Termites_Ep_indices", .Location = New System.Drawing.Point(418, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Txt_Observation_Termite = New System.Windows.Forms.TextBox() With {.Name = "Txt_Observation_Termite", .Location = New System.Drawing.Point(8, 230), .Size = New System.Drawing.Size(610, 60), .Multiline = True}
        Me.Txt_Observation_Termite_Resultat = New System.Windows.Forms.TextBox() With {.Name = "Txt_Observation_Termite_Resultat", .Location = New System.Drawing.Point(8, 300), .Size = New System.Drawing.Size(610, 60), .Multiline = True}
        Me.VTabPage2.SurfaceArea.Controls.AddRange({Me.VLabel1, Me.txt_Composant_Termite, Me.Label21, Me.Chk_Lst_Bx_Termites_Ep_Insectes, Me.Label17, Me.Chk_Lst_Termites_EP_Incdices_Force, Me.Label16, Me.Chk_Lst_Bx_Termites_Ep_indices, Me.Txt_Observation_Termite, Me.Txt_Observation_Termite_Resultat})
        Me.txt_Composant_Parasites = New System.Windows.Forms.TextBox() With {.Name = "txt_Composant_Parasites", .Location = New System.Drawing.Point(160, 8), .Size = New System.Drawing.Size(300, 21)}
        Me.Label20 = New System.Windows.Forms.Label() With {.Name = "Label20", .Location = New System.Drawing.Point(8, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Insectes"}
        Me.Chk_Lst_Bx_Parasite_Ep_Insectes = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Bx_Parasite_Ep_Insectes", .Location = New System.Drawing.Point(8, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Label18 = New System.Windows.Forms.Label() With {.Name = "Label18", .Location = New System.Drawing.Point(213, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Indices (forcés)"}
        Me.Chk_Lst_Parasite_EP_Incdices_Force = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Parasite_EP_Incdices_Force", .Location = New System.Drawing.Point(213, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Label19 = New System.Windows.Forms.Label() With {.Name = "Label19", .Location = New System.Drawing.Point(418, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Indices"}
        Me.Chk_Lst_Bx_Parasite_Ep_indices = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Bx_Parasite_Ep_indices", .Location = New System.Drawing.Point(418, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Txt_Observation_Parasites = New System.Windows.Forms.TextBox() With {.Name = "Txt_Observation_Parasites", .Location = New System.Drawing.Point(8, 230), .Size = New System.Drawing.Size(610, 60), .Multiline = True}
        Me.Txt_Observation_Parasites_Resultat = New System.Windows.Forms.TextBox() With {.Name = "Txt_Observation_Parasites_Resultat", .Location = New System.Drawing.Point(8, 300), .Size = New System.Drawing.Size(610, 60), .Multiline = True}
        Me.VTabPage3.SurfaceArea.Controls.AddRange({Me.txt_Composant_Parasites, Me.Label20, Me.Chk_Lst_Bx_Parasite_Ep_Insectes, Me.Label18, Me.Chk_Lst_Parasite_EP_Incdices_Force, Me.Label19, Me.Chk_Lst_Bx_Parasite_Ep_indices, Me.Txt_Observation_Parasites, Me.Txt_Observation_Parasites_Resultat})
        Me.txt_Composant_Champignons = New System.Windows.Forms.TextBox() With {.Name = "txt_Composant_Champignons", .Location = New System.Drawing.Point(160, 8), .Size = New System.Drawing.Size(300, 21)}
        Me.Label23 = New System.Windows.Forms.Label() With {.Name = "Label23", .Location = New System.Drawing.Point(8, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Insectes"}
        Me.Chk_Lst_Bx_Champi_Ep_Insectes = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Bx_Champi_Ep_Insectes", .Location = New System.Drawing.Point(8, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Label24 = New System.Windows.Forms.Label() With {.Name = "Label24", .Location = New System.Drawing.Point(213, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Indices (forcés)"}
        Me.Chk_Lst_Champi_EP_Incdices_Force = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Champi_EP_Incdices_Force", .Location = New System.Drawing.Point(213, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Label25 = New System.Windows.Forms.Label() With {.Name = "Label25", .Location = New System.Drawing.Point(418, 38), .Size = New System.Drawing.Size(200, 20), .Text = "Indices"}
        Me.Chk_Lst_Bx_Champi_Ep_indices = New System.Windows.Forms.CheckedListBox() With {.Name = "Chk_Lst_Bx_Champi_Ep_indices", .Location = New System.Drawing.Point(418, 60), .Size = New System.Drawing.Size(200, 160)}
        Me.Txt_Observation_Champignons = New System.Windows.Forms.TextBox() With {.Name = "Txt_Observation_Champignons", .Location = New System.Drawing.Point(8, 230), .Size = New System.Drawing.Size(610, 60), .Multiline = True}
        Me.Txt_Observation_Champignons_Resultat = New System.Windows.Forms.TextBox() With {.Name = "Txt_Observation_Champignons_Resultat", .Location = New System.Drawing.Point(8, 300), .Size = New System.Drawing.Size(610, 60), .Multiline = True}
        Me.VTabPage4.SurfaceArea.Controls.AddRange({Me.txt_Composant_Champignons, Me.Label23, Me.Chk_Lst_Bx_Champi_Ep_Insectes, Me.Label24, Me.Chk_Lst_Champi_EP_Incdices_Force, Me.Label25, Me.Chk_Lst_Bx_Champi_Ep_indices, Me.Txt_Observation_Champignons, Me.Txt_Observation_Champignons_Resultat})
        Me.Panel1 = New System.Windows.Forms.Panel() With {.Name = "Panel1", .Location = New System.Drawing.Point(0, 420), .Size = New System.Drawing.Size(640, 44), .Dock = System.Windows.Forms.DockStyle.Bottom}
        Me.BtnEnregistrer = New VIBlend.WinForms.Controls.vButton() With {.Name = "BtnEnregistrer", .Location = New System.Drawing.Point(8, 6), .Size = New System.Drawing.Size(140, 32), .Text = "Enregistrer"}
        Me.Panel1.Controls.Add(Me.BtnEnregistrer)
        Me.Controls.AddRange({Me.VTabControl1, Me.Panel1})
        Me.ClientSize = New System.Drawing.Size(640, 464)
        Me.Name = "FrameDescription_Crep"
        Me.Text = "Description CREP"
        Me.ResumeLayout(False)
    End Sub


    Friend WithEvents VTabControl1 As VIBlend.WinForms.Controls.vTabControl
    Friend WithEvents VTabPage1 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents VTabPage2 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents VTabPage3 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BtnEnregistrer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Observation As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Classement_Auto As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Type_Degradation As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Revetement As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_Precision As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VLabel1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSupp As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Cmb_mesure As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Nature_Degradation As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Subsrtat As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonEff As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button9 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button6 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button3 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button8 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonOk As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button5 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ButtonSeparateur As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button2 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button7 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button4 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button0 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Button1 As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Cmb_Hauteur As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_No_UD As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Partie As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Nom_UD As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Repere As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_Localisation_element As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmb_Facteurs_degradation_bati As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Chk_Lst_Bx_Termites_Ep_Insectes As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Termites_EP_Incdices_Force As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Bx_Termites_Ep_indices As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Txt_Observation_Termite_Resultat As System.Windows.Forms.TextBox
    Friend WithEvents txt_Composant_Termite As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Observation_Termite As System.Windows.Forms.TextBox
    Friend WithEvents Chk_Lst_Bx_Parasite_Ep_Insectes As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Parasite_EP_Incdices_Force As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Bx_Parasite_Ep_indices As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Txt_Observation_Parasites_Resultat As System.Windows.Forms.TextBox
    Friend WithEvents txt_Composant_Parasites As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Observation_Parasites As System.Windows.Forms.TextBox
    Friend WithEvents Pnl_Verrou As System.Windows.Forms.Panel
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents VTabPage4 As VIBlend.WinForms.Controls.vTabPage
    Friend WithEvents Chk_Lst_Bx_Champi_Ep_Insectes As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Champi_EP_Incdices_Force As System.Windows.Forms.CheckedListBox
    Friend WithEvents Chk_Lst_Bx_Champi_Ep_indices As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Txt_Observation_Champignons_Resultat As System.Windows.Forms.TextBox
    Friend WithEvents txt_Composant_Champignons As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Observation_Champignons As System.Windows.Forms.TextBox
End Class
