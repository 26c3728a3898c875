Namespace Param
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrameParam_Parametres
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ' The settings window that Mdl_Variables_et_Fonctions and Mdl_Traduction name: one tab for each
    ' settings screen of Param.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Tab_Parametres = New System.Windows.Forms.TabControl
        Me.Onglet_Numerotation = New System.Windows.Forms.TabPage
        Me.Onglet_Laboratoires = New System.Windows.Forms.TabPage
        Me.Onglet_Appareils = New System.Windows.Forms.TabPage
        Me.Onglet_ZoneEchange = New System.Windows.Forms.TabPage
        Me.Onglet_Dossiers = New System.Windows.Forms.TabPage
        Me.Onglet_Import_Export = New System.Windows.Forms.TabPage
        Me.Btn_Numerotation = New VIBlend.WinForms.Controls.vButton
        Me.DTGV_BD_Labo_Amiante = New System.Windows.Forms.DataGridView
        Me.DTGV_BD_Labo_Plomb = New System.Windows.Forms.DataGridView
        Me.DTGV_BD_Appareils = New System.Windows.Forms.DataGridView
        Me.DTGV_Info_Web_ZoneEchange = New System.Windows.Forms.DataGridView
        Me.Btn_Modifier_ZoneEchange = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Deplacer_Dossiers = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Exporter_Parametres = New VIBlend.WinForms.Controls.vButton
        Me.Btn_Importer_Parametres = New VIBlend.WinForms.Controls.vButton
        Me.Tab_Parametres.SuspendLayout()
        Me.SuspendLayout()
        Me.Tab_Parametres.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Tab_Parametres.Name = "Tab_Parametres"
        Me.Tab_Parametres.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.Onglet_Numerotation, Me.Onglet_Laboratoires, Me.Onglet_Appareils, Me.Onglet_ZoneEchange, Me.Onglet_Dossiers, Me.Onglet_Import_Export})
        Me.Onglet_Numerotation.Name = "Onglet_Numerotation"
        Me.Onglet_Numerotation.Text = "Numérotation"
        Me.Onglet_Laboratoires.Name = "Onglet_Laboratoires"
        Me.Onglet_Laboratoires.Text = "Laboratoires"
        Me.Onglet_Appareils.Name = "Onglet_Appareils"
        Me.Onglet_Appareils.Text = "Appareils plomb"
        Me.Onglet_ZoneEchange.Name = "Onglet_ZoneEchange"
        Me.Onglet_ZoneEchange.Text = "Zone d'échange"
        Me.Onglet_Dossiers.Name = "Onglet_Dossiers"
        Me.Onglet_Dossiers.Text = "Dossiers"
        Me.Onglet_Import_Export.Name = "Onglet_Import_Export"
        Me.Onglet_Import_Export.Text = "Import / export"
        Me.Btn_Numerotation.Location = New System.Drawing.Point(12, 12)
        Me.Btn_Numerotation.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Numerotation.Name = "Btn_Numerotation"
        Me.Btn_Numerotation.Text = "Préfixes et numéros…"
        Me.Onglet_Numerotation.Controls.Add(Me.Btn_Numerotation)
        For Each _grille As System.Windows.Forms.DataGridView In New System.Windows.Forms.DataGridView() {Me.DTGV_BD_Labo_Amiante, Me.DTGV_BD_Labo_Plomb, Me.DTGV_BD_Appareils, Me.DTGV_Info_Web_ZoneEchange}
            _grille.ReadOnly = True
            _grille.AllowUserToAddRows = False
            _grille.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
            _grille.MultiSelect = False
            _grille.Location = New System.Drawing.Point(12, 12)
            _grille.Size = New System.Drawing.Size(560, 150)
        Next
        Me.DTGV_BD_Labo_Amiante.Name = "DTGV_BD_Labo_Amiante"
        Me.DTGV_BD_Labo_Plomb.Name = "DTGV_BD_Labo_Plomb"
        Me.DTGV_BD_Labo_Plomb.Location = New System.Drawing.Point(12, 172)
        Me.Onglet_Laboratoires.Controls.Add(Me.DTGV_BD_Labo_Amiante)
        Me.Onglet_Laboratoires.Controls.Add(Me.DTGV_BD_Labo_Plomb)
        Me.DTGV_BD_Appareils.Name = "DTGV_BD_Appareils"
        Me.Onglet_Appareils.Controls.Add(Me.DTGV_BD_Appareils)
        Me.DTGV_Info_Web_ZoneEchange.Name = "DTGV_Info_Web_ZoneEchange"
        Me.Onglet_ZoneEchange.Controls.Add(Me.DTGV_Info_Web_ZoneEchange)
        Me.Btn_Modifier_ZoneEchange.Location = New System.Drawing.Point(12, 172)
        Me.Btn_Modifier_ZoneEchange.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Modifier_ZoneEchange.Name = "Btn_Modifier_ZoneEchange"
        Me.Btn_Modifier_ZoneEchange.Text = "Modifier la zone…"
        Me.Onglet_ZoneEchange.Controls.Add(Me.Btn_Modifier_ZoneEchange)
        Me.Btn_Deplacer_Dossiers.Location = New System.Drawing.Point(12, 12)
        Me.Btn_Deplacer_Dossiers.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Deplacer_Dossiers.Name = "Btn_Deplacer_Dossiers"
        Me.Btn_Deplacer_Dossiers.Text = "Déplacer des dossiers…"
        Me.Onglet_Dossiers.Controls.Add(Me.Btn_Deplacer_Dossiers)
        Me.Btn_Exporter_Parametres.Location = New System.Drawing.Point(12, 12)
        Me.Btn_Exporter_Parametres.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Exporter_Parametres.Name = "Btn_Exporter_Parametres"
        Me.Btn_Exporter_Parametres.Text = "Exporter les paramètres…"
        Me.Btn_Importer_Parametres.Location = New System.Drawing.Point(12, 48)
        Me.Btn_Importer_Parametres.Size = New System.Drawing.Size(200, 28)
        Me.Btn_Importer_Parametres.Name = "Btn_Importer_Parametres"
        Me.Btn_Importer_Parametres.Text = "Importer des paramètres…"
        Me.Onglet_Import_Export.Controls.Add(Me.Btn_Exporter_Parametres)
        Me.Onglet_Import_Export.Controls.Add(Me.Btn_Importer_Parametres)
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.Tab_Parametres)
        Me.Name = "FrameParam_Parametres"
        Me.Text = "Paramètres"
        Me.Tab_Parametres.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Tab_Parametres As System.Windows.Forms.TabControl
    Friend WithEvents Onglet_Numerotation As System.Windows.Forms.TabPage
    Friend WithEvents Onglet_Laboratoires As System.Windows.Forms.TabPage
    Friend WithEvents Onglet_Appareils As System.Windows.Forms.TabPage
    Friend WithEvents Onglet_ZoneEchange As System.Windows.Forms.TabPage
    Friend WithEvents Onglet_Dossiers As System.Windows.Forms.TabPage
    Friend WithEvents Onglet_Import_Export As System.Windows.Forms.TabPage
    Friend WithEvents Btn_Numerotation As VIBlend.WinForms.Controls.vButton
    Friend WithEvents DTGV_BD_Labo_Amiante As System.Windows.Forms.DataGridView
    Friend WithEvents DTGV_BD_Labo_Plomb As System.Windows.Forms.DataGridView
    Friend WithEvents DTGV_BD_Appareils As System.Windows.Forms.DataGridView
    Friend WithEvents DTGV_Info_Web_ZoneEchange As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_Modifier_ZoneEchange As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Deplacer_Dossiers As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Exporter_Parametres As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Importer_Parametres As VIBlend.WinForms.Controls.vButton
End Class
End Namespace
