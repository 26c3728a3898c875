Namespace Virtualisation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Carnet_adresse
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
    End Sub
    Friend WithEvents DTGV_liste_contact_rensanor As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_actualiser As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Txt_Filtre1 As System.Windows.Forms.TextBox
    Friend WithEvents Txt_Filtre2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_Imports As VIBlend.WinForms.Controls.vButton
    Friend WithEvents DTGV_Date As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_Appel_Ajouter As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Appel_Supprimer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents ColumnIdcontact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnResume As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Btn_Creer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Btn_Effacer As VIBlend.WinForms.Controls.vButton
    Friend WithEvents Chk_pas_nom_prenoms As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_affichage_tronque As System.Windows.Forms.Label
    Friend WithEvents Column_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_Type As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_nom_contact As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnAdresse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columnref_client As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column_id_rensanor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Columnchoisir As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents Columnsupprimer As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents ColumnModifier As System.Windows.Forms.DataGridViewButtonColumn
End Class
End Namespace
